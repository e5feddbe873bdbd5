''' <summary>
''' Hosts a design surface of labels and text boxes that can be selected, removed and restyled. Each
''' child is wrapped in a ResizeableControl, whose mouse-down, mouse-move and click events are
''' routed here. Mouse-down and click store the child in obj, which the delete and font menu items
''' then act on. Mouse moves and clicks are raised again as MouseMoving and ObjectClick for the
''' host.
''' </summary>
Public Class UClabelCustom
    ''' <summary>
    ''' Holds the child last pressed or clicked; the menu handlers assume a mouse-down has set it.
    ''' </summary>
    Dim obj
    Public Event MouseMoving(ByVal x As Integer, ByVal y As Integer)
    Public Event ObjectClick(ByVal ParObj As Object)

    Public Sub New(ByVal template As Boolean)
        Me.InitializeComponent()
        MenuElimina.Text = ModuleGlobal.BBL.GetResource("String37")
        ' When template is True, every designer child is removed, leaving an empty surface to fill
        ' through AddNewObject.
        If template = False Then
            Dim Contr As Control
            For Each Contr In Me.Controls
                Dim tipo As Type = Contr.GetType
                ' The exact type name is compared, so subclasses of Label or TextBox are not
                ' wrapped.
                If tipo.Name = "Label" Or tipo.Name = "TextBox" Then
                    Dim Ret As New ResizeableControl(Contr)
                    AddHandler Ret.ObjMouseDown, AddressOf Obj_MouseDown
                    AddHandler Ret.ObjMouseMove, AddressOf Obj_MouseMove
                    AddHandler Ret.ObjClick, AddressOf Obj_Click
                End If
            Next
        Else
            Me.Controls.Clear()
        End If
    End Sub

    Public Sub AddNewObject(ByVal Parobject As Control)
        Dim ret As New ResizeableControl(Parobject)
        AddHandler ret.ObjMouseDown, AddressOf Obj_MouseDown
        AddHandler ret.ObjMouseMove, AddressOf Obj_MouseMove
        AddHandler ret.ObjClick, AddressOf Obj_Click
        Me.Controls.Add(Parobject)
    End Sub

    Private Sub Obj_MouseMove(ByVal x As Integer, ByVal y As Integer)
        RaiseEvent MouseMoving(x, y)
    End Sub
    Private Sub MenuElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            ' If no child has been selected yet, the exception is caught and ignored.
            Me.Controls.Remove(obj)
            obj.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        Dim F As Font
        Dim C As Color
        Dim Ret As MyChar
        F = obj.Font
        C = obj.ForeColor
        Ret = ChangeFont(F, C, True)
        obj.Font = Ret.Carattere
        obj.ForeColor = Ret.Colore
    End Sub
    Private Sub Obj_MouseDown(ByVal sender As System.Windows.Forms.Control)
        obj = sender
        ' The menu is attached to the child and also shown at once at the cursor.
        obj.ContextMenuStrip = MenuModifica
        MenuModifica.Show(Control.MousePosition)
    End Sub
    Private Sub Obj_Click(ByVal sender As System.Windows.Forms.Control)
        Dim Contr As Control
        Try
            ' Every child is reset to white first, so only the clicked one stays yellow.
            For Each Contr In Me.Controls
                Contr.BackColor = Drawing.Color.White
            Next
            obj = sender
            obj.BackColor = Drawing.Color.Yellow
            RaiseEvent ObjectClick(obj)
        Catch ex As Exception
        End Try
    End Sub

End Class
