' Partial form code that loads per-log settings into the upload and download panels and saves some
' settings when the form closes. Choosing a log in CmbLogName reloads nVista through
' BBL.GetMyVistaData, and CaricaTesti then sets the date and time range from the log's first and
' last dates. It also fills or disables the eQSL and LoTW groups depending on whether credentials
' are stored. On closing, the three WebClient downloaders are disposed, the WWFF, eQSL comment and
' delay values are written to the ini file, and the log is reloaded if LogToReload is set.
Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    Private WithEvents adifmessage As ClassBBlogger

    ''' <summary>
    ''' Each ProcessAdifImport event appends its text to ListImport, so the list grows in the order
    ''' the events are raised.
    ''' </summary>
    Private Sub adifmessage_ProcessAdifImport(arg As String) Handles adifmessage.ProcessAdifImport
        ListImport.Items.Add(arg)
    End Sub

    Private WithEvents adifLotw As ClassBBlogger
    Private WithEvents DownLoaderLotw As System.Net.WebClient
    Private WithEvents DownLoaderEqsl As System.Net.WebClient
    Private WithEvents DownLoaderWFF As System.Net.WebClient
    Private Sub FormFile_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Exceptions are swallowed so the form always closes, but a failure partway through skips
        ' the saves that follow it.
        Try
            If DownLoaderLotw IsNot Nothing Then DownLoaderLotw.Dispose()
            If DownLoaderEqsl IsNot Nothing Then DownLoaderEqsl.Dispose()
            If DownLoaderWFF IsNot Nothing Then DownLoaderWFF.Dispose()
            ' WWFF user and password are stored together as user@password only when both boxes are
            ' filled; otherwise the stored value is left unchanged.
            If Not TextUsrWFF.Text = "" And Not TextPswWff.Text = "" Then
                ScriviFileIniBBlogger("WWFF", "WWFF_access", TextUsrWFF.Text + "@" + TextPswWff.Text)
            End If
            ScriviFileIniBBlogger("MainConfiguration", "EqslMessage", TextEqslComment.Text)
            ScriviFileIniBBlogger("MainConfiguration", "eQslDelay", DelayeQsl.Value.ToString())
            If LogToReload = True Then BBL.RicaricaLog()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub CaricaTesti()
        Try
            Dim dt As DataTable = BBL.GetMinMaxDateFromLog(CmbLogName.Text)
            ' Row 0 holds the log's minimum date in column 0 and its maximum in column 1, and each
            ' is applied only if IsDate accepts it.
            If IsDate(dt.Rows(0)(0)) = True Then
                MinDate.Value = dt.Rows(0)(0)
                ' The range opens at 00:00:01 of the first day and, below, closes at 23:59:59 of
                ' the last day, so whole days are covered.
                TimeMin.Value = New Date(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 1)
            End If
            If IsDate(dt.Rows(0)(1)) = True Then
                MaxDate.Value = dt.Rows(0)(1)
                TimeMax.Value = New Date(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)
            End If
            dt.Dispose()
        Catch ex As Exception
        End Try
        ' Every credential and path box is cleared first, so values from the previously selected
        ' log do not remain when the new log lacks them.
        TextPwEqsl.Text = ""
        TextUserEqsl.Text = ""
        TextPathLotwDL.Text = ""
        TextPatheQslDL.Text = ""
        TextpwLotwDL.Text = ""
        TextUserlotwDL.Text = ""
        TextPwLotwUL.Text = ""
        TextUserLotwUL.Text = ""
        TextPathTQSL.Text = ""
        TextPwTQSL.Text = ""
        TextTqslStation.Text = ""
        TextUsrWFF.Text = VistaLogOM.MYCALL
        ' The eQSL group is enabled only when both user and password are non-empty.
        If nVista.EQSLPSW = "" Or nVista.EQSLUSER = "" Then
            GroupEQSL.Enabled = False
        Else
            GroupEQSL.Enabled = True
            TextPwEqsl.Text = nVista.EQSLPSW
            TextUserEqsl.Text = nVista.EQSLUSER
            TextPatheQslDL.Text = Application.StartupPath & "\DownloadFile\"
        End If
        If nVista.LOTWPSW = "" Or nVista.LOTWUSER = "" Then
            GroupLotwDL.Enabled = False
            GroupLotwUL.Enabled = False
            ' Leaving here also keeps the TQSL path, password and station boxes empty for logs
            ' without LoTW credentials.
            Exit Sub
        End If
        GroupLotwDL.Enabled = True
        GroupLotwUL.Enabled = True
        TextPathLotwDL.Text = Application.StartupPath & "\DownloadFile\"
        TextpwLotwDL.Text = nVista.LOTWPSW
        TextUserlotwDL.Text = nVista.LOTWUSER
        TextPwLotwUL.Text = nVista.LOTWPSW
        TextUserLotwUL.Text = nVista.LOTWUSER
        TextPathTQSL.Text = LeggeFileIniBBLogger("MainConfiguration", "TQSLPath")
        TextPwTQSL.Text = nVista.TQSL_PW
        TextTqslStation.Text = nVista.TQSL_STATION
    End Sub

    Private Sub CmbLogName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbLogName.SelectedIndexChanged
        nVista = Nothing
        nVista = Nothing
        ' nVista must be reloaded before CaricaTesti runs, because CaricaTesti reads its
        ' credentials from it.
        nVista = BBL.GetMyVistaData(CmbLogName.Text)
        CaricaTesti()
    End Sub

End Class
