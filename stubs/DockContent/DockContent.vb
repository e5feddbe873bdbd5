' Stand-in for UiExtender.Docking.DockContent (an outside docking library, not to be had here):
' a plain Form that keeps the tab caption, hides instead of closing when HideOnClose is set, and raises DockStateChanged when its window state changes.
Namespace Global.UiExtender.Docking
    Public Class DockContent
        Inherits System.Windows.Forms.Form

        Public Property TabText As String
        Public Property CloseButton As Boolean = True
        ''' <summary>When True, closing the window by the user hides it instead of disposing it.</summary>
        Public Property HideOnClose As Boolean

        Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
            If HideOnClose AndAlso e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
                Return
            End If
            MyBase.OnFormClosing(e)
        End Sub

        Public Event DockStateChanged As System.EventHandler

        Protected Overrides Sub OnResize(e As System.EventArgs)
            MyBase.OnResize(e)
            RaiseEvent DockStateChanged(Me, e)
        End Sub
    End Class
End Namespace
