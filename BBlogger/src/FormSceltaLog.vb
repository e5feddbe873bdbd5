''' <summary>
''' Lets the user pick a log by name and returns that name to the caller through VarNameLog once the
''' form closes. On load it fills the combo with the values from BBL.GetAllLogName and preselects
''' VistaLogOM.LOGNAME, or else the first log. Each selection change looks the log up with
''' BBL.GetMyVistaData to show its call and type. OK stores the combo text, while Escape closes
''' without setting it.
''' </summary>
Public Class FormSceltaLog
    Public VarNameLog As String
    Public ImportAdif As Boolean
    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' VarNameLog is set only here, so it stays Nothing after Escape or when no logs exist,
        ' which lets the caller tell a cancel from a choice.
        VarNameLog = CmbLogName.Text
        Me.Close()
    End Sub

    Private Sub FormSceltaLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LblTipoLog.Text = BBL.GetResource("String100")          'Text="Tipo LOG"
        LblNomeLog.Text = BBL.GetResource("String101")          'Text="Nome del LOG"
        Me.Text = BBL.GetResource("String173")                  'Scegliere il Log
        Dim tbLog As Hashtable = BBL.GetAllLogName
        ' With no logs to offer, the form closes before the combo is touched, so SelectedIndex = 0
        ' is never tried on an empty list.
        If tbLog.Count = 0 Then
            Me.Close()
            Exit Sub
        End If
        For Each row As DictionaryEntry In tbLog
            CmbLogName.Items.Add(row.Value)
        Next
        If CmbLogName.Items.Count > 0 And VistaLogOM.LOGNAME IsNot Nothing Then
            CmbLogName.Text = VistaLogOM.LOGNAME
        Else
            CmbLogName.SelectedIndex = 0
        End If
        ' If the saved log name matches none of the items, the text can come out empty, so the
        ' first log is selected instead.
        If CmbLogName.Text = "" Then CmbLogName.SelectedIndex = 0
        tbLog = Nothing
    End Sub

    Private Sub CmbLogName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLogName.SelectedIndexChanged
        Dim vl As ClassBBlogger.VISTALOG = BBL.GetMyVistaData(CmbLogName.Text)
        If ImportAdif = False Then
            TextMycall.Text = vl.MYCALL
            TextTipoLog.Text = vl.TIPOLOG.ToString
        Else
            TextMycall.Text = vl.MYCALL
            TextTipoLog.Text = vl.TIPOLOG.ToString
        End If
        vl = Nothing
    End Sub
End Class
