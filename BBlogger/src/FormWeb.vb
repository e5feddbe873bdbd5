' Dockable panel showing the page at URL in its WebBrowser, navigated once on load; the browser is
' disposed when the form closes.
Imports WeifenLuo.WinFormsUI.Docking

Public Class FormWeb
    Inherits DockContent

    ''' <summary>
    ''' Set before showing the form.
    ''' </summary>
    Public URL As String

    Private Sub FormWeb_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        WebBrowser1.Dispose()

    End Sub
    Private Sub FormLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            WebBrowser1.ScriptErrorsSuppressed = True
            WebBrowser1.Navigate(URL)

        Catch ex As Exception

        End Try

    End Sub

End Class
