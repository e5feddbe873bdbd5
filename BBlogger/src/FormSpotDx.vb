''' <summary>
''' A dialog that builds a DX spot line from frequency, callsign and info boxes and passes it to
''' subscribers through the BtnInvioSpot event. On load it pre-fills the boxes from qso, so qso
''' should be assigned before the form is shown. OK validates, raises the event, then closes; Escape
''' closes without raising anything.
''' </summary>
Public Class FormSpotDx

    Public Delegate Sub BtnInvioSpotEventHandler(s As String)
    Public Event BtnInvioSpot As BtnInvioSpotEventHandler
    Public qso As ClassBBlogger.QSOLOG

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Try
            If TextFq.Text <> "" Then
                ' conversione in ".".
                If qso.FREQ Is Nothing Then
                    ' Reformats only when qso had no frequency (otherwise Load already formatted
                    ' it) and the text has no dot after its first character.
                    If TextFq.Text.IndexOf(".") < 1 Then
                        TextFq.Text = BBL.FrequencyForSpot(TextFq.Text)
                    End If
                End If
            Else
                MsgBox("Check frequency khz!", MsgBoxStyle.Exclamation)
                TextFq.Focus()
                Exit Sub
            End If
            If String.IsNullOrWhiteSpace(TextCall.Text) Then
                MsgBox("Need a callsign!", MsgBoxStyle.Exclamation)
                TextCall.Focus()
                Exit Sub
            End If
            ' For example, call IK1ABC, frequency 14025.0 and empty info give "DX IK1ABC 14025.0";
            ' Trim drops the trailing space.
            Dim s As String = ("DX" & " " & TextCall.Text & Space(1) & TextFq.Text & Space(1) & TextInfo.Text).Trim
            RaiseEvent BtnInvioSpot(s)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        ' Reached only after the event was raised; errors and validation failures exit earlier
        ' and keep the dialog open.
        Me.Close()
    End Sub

    Private Sub TextFq_KeyDown(sender As Object, e As KeyEventArgs) Handles TextFq.KeyDown
        e.SuppressKeyPress = CheckNumericDigit(e)
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the info box rather than submitting.
            TextInfo.Select()
        End If
    End Sub

    Private Sub FormSpotDx_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Errors here are swallowed, so a failed pre-fill just leaves the boxes empty.
            If Not String.IsNullOrWhiteSpace(qso.FREQ) Then
                TextFq.Text = BBL.FrequencyForSpot(qso.FREQ)
            End If
            If Not String.IsNullOrWhiteSpace(qso.CALLSIGN) Then
                TextCall.Text = qso.CALLSIGN
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
