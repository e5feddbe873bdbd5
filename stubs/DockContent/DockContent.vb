' Stand-in for UiExtender.Docking.DockContent (an outside docking library, not to be had here):
' a plain Form that keeps the caption of its dock tab.
Namespace Global.UiExtender.Docking
    Public Class DockContent
        Inherits System.Windows.Forms.Form

        Public Property TabText As String
    End Class
End Namespace
