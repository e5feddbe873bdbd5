''' <summary>The notice of a new program version; Download raises AvviaDownload.</summary>
Public Class FormNotify
    Inherits Form

    Public Event AvviaDownload()
    Friend WithEvents LblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Text = "BBlogger: new version available"}
    Friend WithEvents BtnDownload As New Button With {.Dock = DockStyle.Bottom, .Text = "Download"}

    Public Sub New()
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 100)
        Text = "BBlogger"
        Controls.Add(LblMessage)
        Controls.Add(BtnDownload)
    End Sub

    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles BtnDownload.Click
        RaiseEvent AvviaDownload()
        Close()
    End Sub
End Class

''' <summary>
''' The update message: the new version (versione) of the program, a release (tipo 1) or a
''' preview (tipo 2). Update starts the upgrader; Later is offered when posponi is set.
''' </summary>
Public Class FormUpdate
    Inherits Form

    Public versione As String
    Public tipo As Short
    Public posponi As Boolean
    Friend WithEvents LblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Friend WithEvents BtnUpdate As New Button With {.Dock = DockStyle.Bottom, .Text = "Update"}
    Friend WithEvents BtnLater As New Button With {.Dock = DockStyle.Bottom, .Text = "Later"}

    Public Sub New()
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(340, 120)
        Text = "BBlogger"
        Controls.Add(LblMessage)
        Controls.Add(BtnUpdate)
        Controls.Add(BtnLater)
    End Sub

    Private Sub FormUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblMessage.Text = "BBlogger " & BBL.GetResource(If(tipo = 2, "UpdatePreview", "UpdateRelease")) & " " & versione
        BtnLater.Visible = posponi
    End Sub

    Private Sub BtnUpdate_Click(sender As Object, e As EventArgs) Handles BtnUpdate.Click
        Try
            ' Unregistered users never launch the upgrader (as the main window's update menu).
            If BBL.userReg <> 0 Then Process.Start(IO.Path.Combine(Application.StartupPath, "bbloggerupgrade.exe"))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Close()
    End Sub

    Private Sub BtnLater_Click(sender As Object, e As EventArgs) Handles BtnLater.Click
        Close()
    End Sub
End Class
