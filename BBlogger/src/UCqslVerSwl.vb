' Lets the user rearrange and restyle the contents of PanelQsl with the mouse. Labels, text boxes,
' picture boxes and the grid move when dragged with the left button, and a right click opens the
' MenuModifica menu for the clicked control. The mouse handlers record the grab point in startX
' and startY and the chosen control in obj. The menu click handlers then act on obj, so a right
' click must come before Font or Delete. MenuChangeImage always works on PictLogo, and MenuTestoH
' always works on TableQso.
Imports BBlogger
Namespace Global.BBlogger
Public Class UCqslVerSwl
    ''' <summary>
    ''' Grab point inside the dragged control, in that control's own coordinates, saved on left
    ''' MouseDown and read by every MouseMove handler.
    ''' </summary>
    Dim startX As Integer
    Dim startY As Integer
    ''' <summary>
    ''' Declared As Object, so member calls such as BorderStyle or Font are resolved at run time.
    ''' Mouse handlers set it, and the MouseLeave and menu handlers use it.
    ''' </summary>
    Dim obj As Object

    ''' <summary>
    ''' Wires handlers to direct children of PanelQsl that exist once InitializeComponent has run.
    ''' Controls nested deeper, or added later, cannot be dragged and get no menu.
    ''' </summary>
    Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        For Each Ctr As Control In PanelQsl.Controls
            If TypeOf Ctr Is Label Then
                AddHandler Ctr.MouseDown, AddressOf lbl_MouseDown
                AddHandler Ctr.MouseMove, AddressOf lbl_MouseMove
                AddHandler Ctr.MouseLeave, AddressOf Lbl_MouseLeave
            End If
            If TypeOf Ctr Is TextBox Then
                AddHandler Ctr.MouseDown, AddressOf TXT_MouseDown
                AddHandler Ctr.MouseMove, AddressOf TXT_MouseMove
                AddHandler Ctr.MouseLeave, AddressOf txt_MouseLeave
            End If
            If TypeOf Ctr Is DataGridView Then
                AddHandler Ctr.MouseDown, AddressOf DataGridView_MouseDown
                AddHandler Ctr.MouseMove, AddressOf DataGridView_MouseMove
            End If
            If TypeOf Ctr Is PictureBox Then
                AddHandler Ctr.MouseDown, AddressOf PictureBox_MouseDown
                AddHandler Ctr.MouseMove, AddressOf PictureBox_MouseMove
                AddHandler Ctr.MouseLeave, AddressOf PictureBox_MouseLeave
            End If
        Next

        'Grid Qso
        SetGridStyle()
        'ContextMenu
        MenuElimina.Text = BBL.GetResource("String37") '"Delete"
        MenuChangeImage.Text = BBL.GetResource("String169") 'change image
    End Sub

    ''' <summary>
    ''' Any exception here is swallowed, so the grid keeps its designer fonts if the font cannot be
    ''' created.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With TableQso
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The left button starts a drag. Any other button picks this label as obj and shows the menu
    ''' with Font and Delete, hiding Change image.
    ''' </summary>
    Private Sub lbl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            'Dragging 
            startX = e.X
            startY = e.Y
        Else
            'Context Menu
            obj = CType(sender, Label)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Sub lbl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, Label)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            ' Moves by the pointer's shift from the grab point: grab at (10,5), pointer at (14,8)
            ' moves the label by (+4,+3), which puts the pointer back at (10,5) relative to the
            ' label.
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses obj, not sender; the preceding MouseMove set obj to the control being left.
        obj.BorderStyle = BorderStyle.None
    End Sub
    ''' <summary>
    ''' Same drag and menu logic as for labels, applied to text boxes.
    ''' </summary>
    Private Sub TXT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            'Dragging 
            startX = e.X
            startY = e.Y
        Else
            'Context Menu
            obj = CType(sender, TextBox)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub
    Private Sub TXT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, TextBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub txt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub DataGridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            'Dragging 
            startX = e.X
            startY = e.Y
        Else
            'Context Menu
            obj = CType(sender, DataGridView)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            ' Sets the menu as the grid's ContextMenuStrip and adjusts Font and Delete without
            ' calling Show, so Delete is never offered for the grid.
            MenuElimina.Visible = False
        End If
    End Sub

    Private Sub DataGridView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The grid is only assigned to obj while dragging and gets no hover border, unlike the
        ' other control types.
        If e.Button = MouseButtons.Left Then
            obj = CType(sender, DataGridView)
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            'Dragging 
            startX = e.X
            startY = e.Y
        Else
            'Context Menu
            obj = CType(sender, PictureBox)
            obj.ContextMenuStrip = MenuModifica
            ' Pictures get Delete and Change image but not Font.
            MenuFont.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = True
            MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub MenuFont_Click(sender As Object, e As EventArgs) Handles MenuFont.Click
        Try
            ' Compares the full type name, so only a plain DataGridView takes this branch. It
            ' restyles TableQso directly, not obj.
            If obj.GetType.ToString = "System.Windows.Forms.DataGridView" Then
                Dim myChar As ModuleGlobal.MyChar = ModuleGlobal.ChangeFont(TableQso.RowsDefaultCellStyle.Font, TableQso.RowsDefaultCellStyle.ForeColor, False) 'funzione su moduleGlobal
                ' Nothing in Carattere leaves the grid untouched; the header font is a bold copy
                ' of the chosen row font.
                If Not myChar.Carattere Is Nothing Then
                    TableQso.RowsDefaultCellStyle.Font = myChar.Carattere
                    TableQso.RowsDefaultCellStyle.ForeColor = myChar.Colore
                    TableQso.ColumnHeadersDefaultCellStyle.Font = New Font(myChar.Carattere, FontStyle.Bold)
                End If
            Else
                ' For other controls the result is applied without a Nothing check. A failure
                ' raised here ends up in the empty Catch.
                Dim myChar As ModuleGlobal.MyChar = ModuleGlobal.ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = myChar.Carattere
                obj.ForeColor = myChar.Colore
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuElimina_Click(sender As Object, e As EventArgs) Handles MenuElimina.Click
        Try
            ' Removes whichever control the last right click or hover stored in obj.
            PanelQsl.Controls.Remove(obj)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuChangeImage_Click(sender As Object, e As EventArgs) Handles MenuChangeImage.Click
        Try
            Dim fdialog As New OpenFileDialog
            Dim path As String = String.Empty
            ' ImageLocation holds the current image's path and is used as the dialog's starting
            ' point; MyPictures is used until an image has been chosen.
            If Not PictLogo.ImageLocation Is Nothing Then
                fdialog.InitialDirectory = PictLogo.ImageLocation
            Else
                fdialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            End If
            If fdialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                path = fdialog.FileName
            End If
            ' A cancelled dialog leaves path empty, so the current image stays.
            If path = String.Empty Then Exit Sub
            ' Setting ImageLocation makes the PictureBox load the image from that path.
            PictLogo.ImageLocation = path
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuTestoH_Click(sender As Object, e As EventArgs) Handles MenuTestoH.Click
        Try
            '"Header":
            Dim intestazione As String = InputBox(BBL.GetResource("String27"))
            ' Renames the header of the grid column named colnote. InputBox gives an empty string
            ' on Cancel, which clears the header.
            TableQso.Columns("colnote").HeaderText = intestazione
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
