''' <summary>
''' Collects a numeric code: Enter strips hyphens, parses TextCode with Val into zipcode (so
''' "123-45" gives 12345) and closes the form, while Escape closes it with zipcode 0, its value on
''' load.
''' </summary>
Public Class FormInputBox
    Public zipcode As Integer

    Private Sub FormInputBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        zipcode = 0
    End Sub
    Private Sub FormInputBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            zipcode = 0
        ElseIf e.KeyCode = Keys.Enter Then
            zipcode = CInt(Val(TextCode.Text.Replace("-", "")))
            Me.Close()
        End If
    End Sub
End Class
