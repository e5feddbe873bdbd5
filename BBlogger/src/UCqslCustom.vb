''' <summary>
''' Hosts controls on a panel for a QSL card layout and lets the user delete them, change their font
''' and colour, or change their picture through a context menu. AddNewObject wraps each new control
''' in a ResizeableControl, whose mouse-down handler stores the clicked control in the shared field
''' obj and opens the menu. The menu handlers then act on obj, so they depend on a mouse-down having
''' set it. Mouse moves are passed on to the host as MouseMoving.
''' </summary>
Public Class UCqslCustom

    ''' <summary>
    ''' Untyped, so calls such as obj.ImageLocation are resolved at run time; it holds the most
    ''' recently clicked control.
    ''' </summary>
    Dim obj
    Public Event MouseMoving(ByVal x As Integer, ByVal y As Integer)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MenuElimina.Text = BBL.GetResource("String37")
        MenuChangeImage.Text = BBL.GetResource("String169")
    End Sub

    Public Sub AddNewObject(ByVal Parobject As System.Windows.Forms.Control)
        Dim esiste As Boolean = False
        ' The loop variable hides the field obj. Names must be unique on the panel, except for
        ' "FREE_TEXT", which may be added any number of times.
        For Each obj As Control In Me.PanelQsl.Controls
            If obj.Name = Parobject.Name And obj.Name <> "FREE_TEXT" Then esiste = True
        Next
        If esiste = False Then
            Dim newResizeableControl As New ResizeableControl(Parobject)
            AddHandler newResizeableControl.ObjMouseDown, AddressOf Obj_MouseDown
            AddHandler newResizeableControl.ObjMouseMove, AddressOf Obj_MouseMove
            Me.PanelQsl.Controls.Add(Parobject)
        End If
    End Sub

    Private Sub Obj_MouseMove(ByVal x As Integer, ByVal y As Integer)
        RaiseEvent MouseMoving(x, y)
    End Sub

    Private Sub MenuChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeImage.Click
        Try
            Using op As New OpenFileDialog
                Dim filename As String = String.Empty
                ' ImageLocation exists only on PictureBox, the one type for which this menu item
                ' is made visible.
                If obj.ImageLocation IsNot Nothing Then
                    op.InitialDirectory = System.IO.Path.GetDirectoryName(obj.ImageLocation)
                Else
                    op.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                End If

                If op.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    filename = op.FileName
                End If
                ' A cancelled dialog leaves filename empty, so the image stays unchanged.
                If filename = String.Empty Then Exit Sub
                obj.ImageLocation = filename
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            Me.PanelQsl.Controls.Remove(obj)
            obj.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        Dim f As Font = obj.Font
        Dim c As Color = obj.ForeColor
        ' The result of ChangeFont is written back to obj.
        Dim mychar As MyChar = ChangeFont(f, c, True)
        obj.Font = mychar.Carattere
        obj.ForeColor = mychar.Colore
    End Sub
    Private Sub Obj_MouseDown(ByVal sender As System.Windows.Forms.Control)
        obj = sender
        obj.ContextMenuStrip = Me.MenuModifica
        Me.MenuElimina.Visible = True
        ' Types not listed here keep whatever MenuFont and MenuChangeImage visibility was set by
        ' the previous click.
        Select Case obj.GetType.ToString
            Case "System.Windows.Forms.Label"
                Me.MenuFont.Visible = True
                Me.MenuChangeImage.Visible = False
            Case "System.Windows.Forms.RichTextBox"
                Me.MenuFont.Visible = True
                Me.MenuChangeImage.Visible = False
            Case "System.Windows.Forms.PictureBox"
                Me.MenuFont.Visible = False
                Me.MenuChangeImage.Visible = True
        End Select
        Me.MenuModifica.Show(Control.MousePosition)
    End Sub


End Class
