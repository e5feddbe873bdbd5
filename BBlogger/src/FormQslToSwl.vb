''' <summary>
''' Lets the user confirm a listener report for a qso assigned beforehand: Load shows its comment,
''' OK stores the SWL call, the comment and "Y" QSL flags, then writes to two stores; Escape closes
''' unsaved.
''' </summary>
Public Class FormQslToSwl
    Public qso As ClassBBlogger.QSOLOG

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        With qso
            .QSL_MANAGER = TextSWl.Text
            .COMMENT = TextComment.Text
            .QSLs = "Y"
            .QSLr = "Y"
        End With
        BBL.WriteIntoQSLbuffer(qso, ClassBBlogger.TipoOM.SWL)
        BBL.WriteCfmSWL(qso.QSL_MANAGER, qso.CALLSIGN, qso.DATAUTC_ON, qso.COMMENT, qso.ID)
        qso = Nothing
        Me.Close()

    End Sub

  
    ''' <summary>
    ''' qso must be assigned before the form loads.
    ''' </summary>
    Private Sub FormQslToSwl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextComment.Text = qso.COMMENT
    End Sub
End Class
