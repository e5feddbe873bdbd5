Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' HandleDestroyed also fires when Windows Forms re-creates the window handle, not only on
    ''' close, so that case is skipped: the settings are written and the event raised only when
    ''' the handle is really destroyed.
    ''' </summary>
    Private Sub FormTerm_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        If Me.RecreatingHandle Then Exit Sub
        Try
            ' All six keys go to the MainConfiguration section. Each value is the control's
            ' current text, passed on without validation.
            ScriviFileIniBBTerm("MainConfiguration", "Mode", CmbMode.Text)
            ScriviFileIniBBTerm("MainConfiguration", "Band", CmbBand.Text)
            ScriviFileIniBBTerm("MainConfiguration", "ContestValue", TextNumber.Text)
            ScriviFileIniBBTerm("MainConfiguration", "RsqValue", TextRSTs.Text)
            ScriviFileIniBBTerm("MainConfiguration", "RsqType", rsqType)
            ' The checkbox state is stored as "1" or "0" rather than True or False.
            ScriviFileIniBBTerm("MainConfiguration", "AutoDigiQso", IIf(CheckAutoQso.Checked = True, "1", "0"))

            ' Raised only after every write returns normally. An exception in any write jumps to
            ' the empty Catch, which skips the remaining writes and this event.
            RaiseEvent BBtermClosed()

        Catch ex As Exception

        End Try
    End Sub
End Class
