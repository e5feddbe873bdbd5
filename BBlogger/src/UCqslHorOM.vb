''' <summary>
''' A user control that lets the user lay out a card-like panel by dragging its labels, text boxes,
''' grid and pictures with the left mouse button, and edit them through one shared right-click menu.
''' The constructor wires the mouse handlers to each direct child of PanelQsl by type. Each handler
''' records the clicked control in obj, and the menu items then act on whatever obj holds. The
''' MouseDown handlers store the grab point in startX/startY, and MouseMove needs it to shift the
''' control. Which menu items are visible depends on the kind of control that was last
''' right-clicked.
''' </summary>
Public Class UCqslHorOM
    ''' <summary>
    ''' Pointer position, relative to the control, at the moment the left button went down. It is
    ''' shared by every draggable control, since only one drag can run at a time.
    ''' </summary>
    Dim startX As Integer
    Dim startY As Integer
    ''' <summary>
    ''' The control the menu items act on, set by the mouse handlers. It is typed Object, so calls
    ''' such as BorderStyle, Font and name are resolved late on the real control type.
    ''' </summary>
    Private obj As Object
    Public mycall As String

    Public Sub New()
        InitializeComponent()
        ' Filter All Controls of userControl PanelQsl a cicle
        For Each x As Control In PanelQsl.Controls
            If TypeOf (x) Is Label Then
                AddHandler CType(x, Label).MouseDown, AddressOf lbl_MouseDown
                AddHandler CType(x, Label).MouseMove, AddressOf lbl_MouseMove
                AddHandler CType(x, Label).MouseLeave, AddressOf Lbl_MouseLeave
            End If
            If TypeOf (x) Is TextBox Then
                AddHandler CType(x, TextBox).MouseDown, AddressOf TXT_MouseDown
                AddHandler CType(x, TextBox).MouseMove, AddressOf TXT_MouseMove
                AddHandler CType(x, TextBox).MouseLeave, AddressOf txt_MouseLeave
            End If
            If TypeOf (x) Is DataGridView Then
                AddHandler CType(x, DataGridView).MouseDown, AddressOf DataGridView_MouseDown
                AddHandler CType(x, DataGridView).MouseMove, AddressOf DataGridView_MouseMove
            End If
            If TypeOf (x) Is PictureBox Then
                AddHandler CType(x, PictureBox).MouseDown, AddressOf PictureBox_MouseDown
                AddHandler CType(x, PictureBox).MouseMove, AddressOf PictureBox_MouseMove
                AddHandler CType(x, PictureBox).MouseLeave, AddressOf PictureBox_MouseLeave
            End If
        Next
        ' The grid fonts are set once at startup; MenuFont_Click later replaces them.
        SetGridStyle()

        ' ******************************************************************************
        ' Traduzione
        ' ******************************************************************************
        MenuElimina.Text = BBL.GetResource("String37")                          ' Elimina
        MenuChangeImage.Text = BBL.GetResource("String169")                     ' Cambia Immagine
        ' ******************************************************************************
    End Sub

    ''' <summary>
    ''' Gives the rows of TableQso a regular Tahoma 10 font and its headers a bold one. Any failure
    ''' is swallowed, so the grid keeps its designer fonts.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With TableQso
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 10, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 10, FontStyle.Bold)
            End With
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A left click only records the grab point and returns, so the rest of the handler runs for
    ''' other buttons, in practice a right click that opens the menu.
    ''' </summary>
    Private Sub lbl_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
            Exit Sub
        End If
        ' The label is stored before the menu opens, because every menu item acts on obj.
        obj = CType(sender, Label)

        obj.ContextMenuStrip = MenuModifica
        ' A label can change font or be deleted, but has no header text or image.
        MenuFont.Visible = True
        MenuTestoH.Visible = False
        MenuElimina.Visible = True
        MenuChangeImage.Visible = False

        ' The menu opens at the click point, given in the label's own coordinates.
        MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))

    End Sub

    Private Sub lbl_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        obj = CType(sender, Label)
        ' The border shows which control is under the pointer; the MouseLeave handler removes it.
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e is relative to the control, which moves with the pointer, so the offset keeps the
            ' grab point under the cursor. Example: startX 10, control at X 100, pointer now at
            ' e.X 25 gives 100 - (10 - 25) = 115.
            obj.Location = New System.Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    ''' <summary>
    ''' This clears the border of whatever control obj holds. MouseMove set obj while the pointer
    ''' was over the label.
    ''' </summary>
    Private Sub Lbl_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.
        obj.BorderStyle = BorderStyle.None


    End Sub

    ''' <summary>
    ''' Same flow as lbl_MouseDown: a left click records the grab point, and any other button
    ''' selects the text box and opens the menu.
    ''' </summary>
    Private Sub TXT_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
            Exit Sub
        End If
        obj = CType(sender, TextBox)

        obj.ContextMenuStrip = MenuModifica
        MenuFont.Visible = True
        MenuTestoH.Visible = False
        MenuElimina.Visible = True
        MenuChangeImage.Visible = False

        MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))

    End Sub

    Private Sub TXT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        obj = CType(sender, TextBox)
        ' As with labels, the border marks the hovered text box until MouseLeave.
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Same drag formula as for labels, using the shared startX/startY.
            obj.Location = New System.Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub txt_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.
        obj.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' For the grid the menu is only attached through ContextMenuStrip, not shown here. The
    ''' header-text item replaces delete, so the grid itself cannot be removed from this menu.
    ''' </summary>
    Private Sub DataGridView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
            Exit Sub
        End If

        obj = CType(sender, DataGridView)
        obj.ContextMenuStrip = MenuModifica
        MenuFont.Visible = True
        MenuTestoH.Visible = True
        MenuElimina.Visible = False
        MenuChangeImage.Visible = False
    End Sub

    ''' <summary>
    ''' Only a left-button move touches obj, so merely hovering the grid leaves obj unchanged. The
    ''' grid also gets no hover border.
    ''' </summary>
    Private Sub DataGridView_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj = CType(sender, DataGridView)
            obj.Location = New System.Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other MouseDown handlers, obj is set before the button test, so a left click also
    ''' selects the picture.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.
        obj = CType(sender, PictureBox)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
            Exit Sub
        End If

        obj.ContextMenuStrip = MenuModifica
        ' Pictures have no font, so the menu offers delete and image change instead.
        MenuFont.Visible = False
        MenuElimina.Visible = True
        MenuTestoH.Visible = False
        MenuChangeImage.Visible = True

        MenuModifica.Show(obj, New System.Drawing.Point(e.X, e.Y))

    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' L'argomento 'sender' specifica l'oggetto che ha ricevuto questo evento.  Convertilo al tipo appropriato.

        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Same offset drag as the other controls.
            obj.Location = New System.Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If

    End Sub

    Private Sub PictureBox_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' obj is taken from sender here, so the border is cleared on the picture actually left.
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.None
    End Sub
    '------------------------------------------------------------------------------------------------------
    ' Pannello Contestuale
    '-(Font)---------------------------------------------------------------------------------------------
    Private Sub MenuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        ' The result carries the chosen font (Carattere) and colour (Colore) back from ChangeFont.
        Dim result As MyChar
        Try
            ' The type is compared by its exact full name, so only a plain DataGridView takes the
            ' grid branch.
            If obj.GetType.ToString = "System.Windows.Forms.DataGridView" Then
                ' For the grid, the row font and colour are changed together. The header font
                ' follows the new row font, made bold. If no font comes back, the grid is left as
                ' it was.
                result = ChangeFont(TableQso.RowsDefaultCellStyle.Font, TableQso.RowsDefaultCellStyle.ForeColor, False)
                If Not result.Carattere Is Nothing Then
                    TableQso.RowsDefaultCellStyle.Font = result.Carattere
                    TableQso.RowsDefaultCellStyle.ForeColor = result.Colore
                    TableQso.ColumnHeadersDefaultCellStyle.Font = New Font(result.Carattere, FontStyle.Bold)
                End If
            Else
                ' For any other control, the font and colour of obj are replaced directly with the
                ' result.
                result = ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = result.Carattere
                obj.ForeColor = result.Colore
            End If
        Catch ex As Exception

        End Try
    End Sub
    '-(Elimina)------------------------------------------------------------------------------------------
    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            ' Removing obj from the panel takes it off the layout. The reference in obj stays
            ' until the next mouse event replaces it.
            PanelQsl.Controls.Remove(obj)
        Catch ex As Exception
        End Try
    End Sub
    '-(Change Image)-------------------------------------------------------------------------------------
    Private Sub MenuChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeImage.Click
        Try
            Dim open As New OpenFileDialog
            Dim fileName As String = String.Empty
            ' Only the two named pictures, PictLogo and PictSign, can change image. For any other
            ' picture box this handler does nothing. The name is matched through late binding on
            ' obj.
            If obj.name = "PictLogo" Then
                If Not PictLogo.ImageLocation Is Nothing Then
                    open.InitialDirectory = PictLogo.ImageLocation
                Else
                    open.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                End If
                If (open.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                    fileName = open.FileName
                End If
                ' A cancelled dialog leaves fileName empty, and the handler leaves the image
                ' unchanged.
                If fileName = String.Empty Then Exit Sub
                ' Setting ImageLocation makes the PictureBox load the image from that path.
                PictLogo.ImageLocation = fileName
            End If
            If obj.name = "PictSign" Then
                If Not PictSign.ImageLocation Is Nothing Then
                    open.InitialDirectory = PictSign.ImageLocation
                Else
                    open.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                End If
                If (open.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                    fileName = open.FileName
                End If
                If fileName = String.Empty Then Exit Sub
                PictSign.ImageLocation = fileName
            End If

        Catch ex As Exception
        End Try
    End Sub
    '-(TESTO HEADER *)------------------------------------------------------------------------------------------
    Private Sub MenuTestoH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTestoH.Click
        Try
            ' InputBox returns an empty string when cancelled, so the header is then set to blank
            ' text.
            Dim noteHeader As String = InputBox(BBL.GetResource("String27"))     ' Inserisci Testo

            ' Only the column named "colnote" is renamed. If no such column exists, the error is
            ' swallowed by the Catch.
            TableQso.Columns("colnote").HeaderText = noteHeader
        Catch ex As Exception
        End Try
    End Sub
End Class
