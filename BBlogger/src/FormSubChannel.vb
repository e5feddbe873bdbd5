' Shows received text in Rxwindow and sets the XMMVView filter width. It reports to its owner
' through two events, each carrying a channel number parsed from the window caption: closing
' raises CanaleChiuso, and choosing MenuCall with text selected raises AssegnaCanale with the
' trimmed selection.
Imports BBlogger
Namespace Global.BBlogger
Public Class FormSubChannel

  Public Event CanaleChiuso(ByVal index As Short)
  Public Event AssegnaCanale(ByVal index As Short, ByVal callsign As String)
  Private lastCall As String

  Private Sub FormSubChannel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      XMMVView.bWaterAGC = True
      XMMVView.wWidthFreq = 400
      CmbFilter.Text = "400 Hz"
    Catch ex As Exception

    End Try
  End Sub

  Private Sub FormSubChannel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    ' The caption needs at least ten characters; Val reads the number that follows them.
    RaiseEvent CanaleChiuso(Val(Text.Substring(10)))
  End Sub


  Private Sub CmbFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbFilter.SelectedIndexChanged
    ' Val takes only the leading number, so "400 Hz" gives 400.
    XMMVView.wWidthFreq = Val(CmbFilter.Text)
  End Sub

  Private Sub MenuClear_Click(sender As Object, e As EventArgs) Handles MenuClear.Click
    Rxwindow.Clear
  End Sub

  Private Sub MenuCall_Click(sender As Object, e As EventArgs) Handles MenuCall.Click
    Try
      If Rxwindow.SelectionLength > 0 Then
        lastCall = Rxwindow.SelectedText.Trim
        RaiseEvent AssegnaCanale(Val(Text.Substring(10)), lastCall)
      End If
    Catch ex As Exception

    End Try
    ' The selection is cleared even if raising the event fails.
    Rxwindow.SelectionLength = 0
  End Sub

  Private Sub RxWindow_MouseDown(sender As Object, e As MouseEventArgs) Handles Rxwindow.MouseDown
    Try
      If Rxwindow.SelectionLength > 0 Then
        ' The context menu is attached only for a non-left click while text is selected.
        If e.Button = Windows.Forms.MouseButtons.Left Then
          Rxwindow.ContextMenuStrip = Nothing
        Else
          Rxwindow.ContextMenuStrip = ContextMenuStrip1
        End If
      Else
        Rxwindow.ContextMenuStrip = Nothing
      End If

    Catch ex As Exception

    End Try
  End Sub

End Class
End Namespace
