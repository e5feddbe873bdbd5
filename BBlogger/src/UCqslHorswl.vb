''' <summary>
''' Lets the user rearrange and restyle the controls on PanelQsl at run time. Labels, text boxes,
''' picture boxes and the TableQso grid can be dragged with the left button, and other buttons
''' prepare the MenuModifica menu for them. The constructor wires mouse handlers to each direct
''' child of the panel by type. A left press stores the grab point in startX/startY, and later moves
''' shift the control by the offset from that point. A non-left press stores the control in obj and
''' shows only the menu items that fit its type, so the Font, Delete and Change image handlers act
''' on whatever obj last held; obj is declared As Object, so its members are reached by late
''' binding.
''' </summary>
Public Class UCqslHorswl
    ''' <summary>
    ''' The press position is in the pressed control's own client coordinates. One pair is shared by
    ''' all draggable controls.
    ''' </summary>
    Private startX, startY As Integer
    ''' <summary>
    ''' Set by non-left presses and also by every mouse move over a label, text box or picture box.
    ''' The MouseLeave handlers and the menu handlers read it.
    ''' </summary>
    Private obj As Object
    Public Sub New()

        'Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
        ''Aggiunge eventi ai controlli per spostare contenuto
        For Each ctrl As Control In PanelQsl.Controls
            ' Only direct children of PanelQsl are wired. Controls nested inside another container
            ' on the panel get no handlers.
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
            ' The grid gets no MouseLeave handler, and its MouseMove draws no border.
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
        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        SetGridStyle()

        ' Menu captions come from a resource lookup by key, after InitializeComponent has created
        ' the menu items.
        MenuElimina.Text = BBL.GetResource("String37")
        MenuChangeImage.Text = BBL.GetResource("String169")
    End Sub
    ''' <summary>
    ''' Gives grid rows Tahoma 12 regular and headers Tahoma 12 bold; any exception is swallowed and
    ''' the designer fonts stay.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With TableQso

                'Grid Header Style
                .RowsDefaultCellStyle.Font = New Drawing.Font("Tahoma", 12, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Tahoma", 12, FontStyle.Bold)
            End With
        Catch ex As Exception

        End Try

    End Sub
    Private Sub lbl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Any button other than left goes to the menu branch, so a middle press opens the menu
        ' too.
        If e.Button = MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else

            obj = DirectCast(sender, Label)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub lbl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        obj = DirectCast(sender, Label)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            ' e.X is relative to the control, which moves with the cursor, so the grab point needs
            ' no update. Example: pressed at startX=10, Location.X=100, mouse now at e.X=15 gives
            ' 100-(10-15)=105.
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub TXT_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj = DirectCast(sender, TextBox)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub TXT_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        obj = DirectCast(sender, TextBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub txt_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub DataGridView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then

            startX = e.X
            startY = e.Y
        Else

            obj = DirectCast(sender, DataGridView)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            ' Delete is hidden for the grid, and this branch only assigns the menu as the grid's
            ' ContextMenuStrip without calling Show.
            MenuElimina.Visible = False
            MenuChangeImage.Visible = False
        End If
    End Sub

    Private Sub DataGridView_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            obj = DirectCast(sender, DataGridView)
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If

    End Sub
    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj = DirectCast(sender, PictureBox)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = True
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        obj = DirectCast(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub MenuFont_Click(sender As Object, e As EventArgs) Handles MenuFont.Click
        Try
            'Solo obj = TableQso.
            If obj.GetType.ToString = "System.Windows.Forms.DataGridView" Then
                ' The type is matched by its full name string, so only an exact DataGridView takes
                ' this branch, and it restyles TableQso rather than obj.
                Dim Lnuovofont As MyChar = ChangeFont(TableQso.RowsDefaultCellStyle.Font, TableQso.RowsDefaultCellStyle.ForeColor, False)
                ' A MyChar with no Carattere leaves the grid unchanged.
                If Lnuovofont.Carattere Is Nothing Then Exit Sub
                With TableQso
                    .RowsDefaultCellStyle.Font = Lnuovofont.Carattere
                    .RowsDefaultCellStyle.ForeColor = Lnuovofont.Colore
                    ' The header font is the chosen font with the bold style applied, so headers
                    ' keep matching the rows.
                    .ColumnHeadersDefaultCellStyle.Font = New Font(Lnuovofont.Carattere, FontStyle.Bold)
                End With

                'obj = TXT Lbl Pict.
            Else


                ' Labels and text boxes reach this branch. Picture boxes have the Font item
                ' hidden.
                Dim Nuovofont As MyChar = ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = Nuovofont.Carattere
                obj.ForeColor = Nuovofont.Colore
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuElimina_Click(sender As Object, e As EventArgs) Handles MenuElimina.Click
        Try
            ' Removes the control from the panel and disposes it. Its handlers and the obj
            ' reference stay.
            PanelQsl.Controls.Remove(obj)
            obj.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuChangeImage_Click(sender As Object, e As EventArgs) Handles MenuChangeImage.Click
        Try
            Using openPictdDialog As New OpenFileDialog
                Dim PictPath As String = String.Empty
                ' The dialog opens in the folder of the current logo, or in the user's Pictures
                ' folder when no file location is set.
                If PictLogo.ImageLocation IsNot Nothing Then
                    openPictdDialog.InitialDirectory = IO.Path.GetDirectoryName(PictLogo.ImageLocation)
                Else
                    openPictdDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                End If
                If openPictdDialog.ShowDialog(Me) = DialogResult.OK Then
                    PictPath = openPictdDialog.FileName
                End If
                ' PictPath stays empty when the dialog is not confirmed, so the logo is left as it
                ' is.
                If PictPath = String.Empty Then
                    Exit Sub
                Else
                    ' The chosen file always goes to PictLogo, whichever picture box was clicked.
                    ' The PictureBox then loads the image from that location.
                    PictLogo.ImageLocation = PictPath
                End If
            End Using
        Catch ex As Exception

        End Try

    End Sub

End Class
