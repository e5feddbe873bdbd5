''' <summary>
''' The "please wait" window of long jobs: a progress bar (PB1), a line of text, and a Cancel
''' button that long jobs poll through GetAbort. It can be driven from a worker thread.
''' </summary>
Public Class FormWaiting
    Inherits Form

    Friend WithEvents PB1 As New ProgressBar With {.Dock = DockStyle.Top, .Height = 22, .Style = ProgressBarStyle.Marquee, .Step = 1}
    Friend WithEvents LblHeader As New Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents BtnAbort As New Button With {.Dock = DockStyle.Bottom, .Text = "Cancel"}
    Private abort As Boolean

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 80)
        Text = "BBlogger"
        Controls.Add(PB1)
        Controls.Add(LblHeader)
        Controls.Add(BtnAbort)
    End Sub

    Public Sub SetLabel(ByVal testo As String)
        LblHeader.Text = testo
        Application.DoEvents()
    End Sub

    ''' <summary>Shows record n of tot and sets the bar to value, on the window's thread.</summary>
    Public Sub AvanzaBarra(ByVal n As Integer, ByVal tot As Integer, ByVal value As Integer)
        If InvokeRequired Then
            BeginInvoke(Sub() AvanzaBarra(n, tot, value))
            Return
        End If
        PB1.Style = ProgressBarStyle.Blocks
        PB1.Value = Math.Max(PB1.Minimum, Math.Min(PB1.Maximum, value))
        LblHeader.Text = n & " / " & tot
    End Sub

    Public ReadOnly Property GetAbort As Boolean
        Get
            Return abort
        End Get
    End Property

    Private Sub BtnAbort_Click(sender As Object, e As EventArgs) Handles BtnAbort.Click
        abort = True
    End Sub

    ''' <summary>Closes the window from any thread.</summary>
    Public Sub CloseFormSafe()
        If IsDisposed Then Return
        If InvokeRequired Then
            Invoke(Sub() Close())
        Else
            Close()
        End If
    End Sub
End Class

''' <summary>The window shown while the log database is brought to the new version.</summary>
Public Class FormWaitingUpdateDB
    Inherits FormWaiting
    Public Sub New()
        Text = "BBlogger - database update"
        BtnAbort.Visible = False
    End Sub
End Class
