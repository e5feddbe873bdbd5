''' <summary>
''' Shows the version on load by reading TornaVersione from a new ClassBBlogger through a late-bound
''' Object reference, and closes the form when Escape or Enter is pressed.
''' </summary>
Public Class FormInfo
    Private Sub FormInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Mainfrm As Object = New ClassBBlogger
        LblInfo.Text = "Ver. " & Mainfrm.TornaVersione
    End Sub

    Private Sub FormInfo_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        End If
    End Sub
End Class
