' Stand-in for the ResizeableControl helper library: it makes a control movable with the mouse
' on its parent (drag with the left button; drag the bottom-right corner to resize) and reports
' the press, the click and the new position.
Namespace Global.BBlogger
    Public Class ResizeableControl
        Private ReadOnly ctl As System.Windows.Forms.Control
        Private start As System.Drawing.Point
        Private startSize As System.Drawing.Size
        Private dragging, sizing As Boolean
        Private Const Grip As Integer = 6

        Public Event ObjMouseDown(ByVal sender As System.Windows.Forms.Control)
        Public Event ObjMouseMove(ByVal x As Integer, ByVal y As Integer)
        Public Event ObjClick(ByVal sender As System.Windows.Forms.Control)

        Public Sub New(ByVal control As System.Windows.Forms.Control)
            ctl = control
            AddHandler ctl.MouseDown, AddressOf OnDown
            AddHandler ctl.MouseMove, AddressOf OnMove
            AddHandler ctl.MouseUp, Sub() StopDrag()
            AddHandler ctl.Click, Sub() RaiseEvent ObjClick(ctl)
        End Sub

        Private Sub StopDrag()
            dragging = False
            sizing = False
        End Sub

        Private Sub OnDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            RaiseEvent ObjMouseDown(ctl)
            If e.Button <> System.Windows.Forms.MouseButtons.Left Then Return
            start = e.Location
            startSize = ctl.Size
            sizing = e.X >= ctl.Width - Grip AndAlso e.Y >= ctl.Height - Grip
            dragging = Not sizing
        End Sub

        Private Sub OnMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If sizing Then
                ctl.Size = New System.Drawing.Size(Math.Max(Grip, startSize.Width + e.X - start.X), Math.Max(Grip, startSize.Height + e.Y - start.Y))
            ElseIf dragging Then
                ctl.Left += e.X - start.X
                ctl.Top += e.Y - start.Y
                RaiseEvent ObjMouseMove(ctl.Left, ctl.Top)
            End If
        End Sub
    End Class
End Namespace
