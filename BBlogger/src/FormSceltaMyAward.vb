''' <summary>
''' On load, fills a combo box with the keys of BBL.ListOfMyAwards; OK opens a topmost FormLog
''' flagged as a new award, named after the chosen text, then closes; Escape closes without opening
''' it.
''' </summary>
Public Class FormSceltaMyAward

    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim nForm As New FormLog With {
            .isNewAward = True
        }
        nForm.w.IDQSO = 1
        nForm.w.AWD_NAME = CmbAwdName.Text
        nForm.TopMost = True
        nForm.Show()
        Me.Close()
    End Sub

    Private Sub FormSceltaLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For Each ele As DictionaryEntry In BBL.ListOfMyAwards
                CmbAwdName.Items.Add(ele.Key)
            Next
            ' With no awards, index 0 throws, and the empty Catch leaves the list blank.
            CmbAwdName.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

End Class
