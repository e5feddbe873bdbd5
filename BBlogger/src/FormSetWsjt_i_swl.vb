' Lets the user choose which digital-mode program's ADIF log BBLogger reads, and where that file
' is, keeping the settings in the "WSJT_I" section of the BBLogger INI file. On load, every key
' that is blank is given a default and written back at once, then the program and path are shown.
' Picking a program in the combo box fills in that program's usual log location. OK saves only the
' path and program, and only when the file exists.
Imports System.IO

Public Class FormSetWsjt_i_swl
    Private Sub FormSetWsjt_i_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadLanguage()

        ' IP, Port, Modo and MsgID are read here only so that blank values get seeded into the
        ' INI; this form never shows or edits them.
        Dim IP As String = LeggeFileIniBBLogger("WSJT_I", "IP")
        Dim Port As String = LeggeFileIniBBLogger("WSJT_I", "Port")
        Dim Prg As String = LeggeFileIniBBLogger("WSJT_I", "Programma")
        Dim Path As String = LeggeFileIniBBLogger("WSJT_I", "Path")
        Dim Modo As String = LeggeFileIniBBLogger("WSJT_I", "Modo")
        Dim MsgID As String = LeggeFileIniBBLogger("WSJT_I", "MsgID")

        If String.IsNullOrWhiteSpace(IP) Then
            IP = "127.0.0.1"
            ScriviFileIniBBlogger("WSJT_I", "IP", IP)
        End If

        If String.IsNullOrWhiteSpace(Port) Then
            Port = "2237"
            ScriviFileIniBBlogger("WSJT_I", "Port", Port)
        End If

        If String.IsNullOrWhiteSpace(Prg) Then
            Prg = "WSJT-X"
            ScriviFileIniBBlogger("WSJT_I", "Programma", Prg)
        End If

        If String.IsNullOrWhiteSpace(Path) Then
            Path = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\WSJT-X\wsjtx_log.adi"
            ScriviFileIniBBlogger("WSJT_I", "Path", Path)
        End If
        If String.IsNullOrWhiteSpace(Modo) Then
            Modo = "ADIF"
            ScriviFileIniBBlogger("WSJT_I", "Modo", Modo)
        End If

        If String.IsNullOrWhiteSpace(MsgID) Then
            MsgID = "5"
            ScriviFileIniBBlogger("WSJT_I", "MsgID", MsgID)
        End If

        ' The path is assigned after the program, so the stored path wins even if setting the
        ' combo text fires the selection handler that rewrites the box.
        cmbSoftware.Text = Prg
        txtAdifFile.Text = Path

    End Sub
    Private Sub LoadLanguage()
        Me.Text = BBL.GetResource("WsjtxSetup")
        grpADIF.Text = BBL.GetResource("WsjtxModoADIF")
        lblSelPrg.Text = BBL.GetResource("WsjtxSelezionaPrg")
        lblPath.Text = BBL.GetResource("WsjtxPercorso")

        btnOK.Text = BBL.GetResource("WsjtxSalva")
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A missing file blocks saving and keeps the form open with the path box focused, so
        ' nothing half-valid reaches the INI.
        If Not File.Exists(txtAdifFile.Text) Then
            MessageBox.Show(BBL.GetResource("WsjtxErroreFile"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAdifFile.Focus()
            Exit Sub
        End If

        ' Only these two keys change here; the values seeded at load stay as they were.
        ScriviFileIniBBlogger("WSJT_I", "Path", txtAdifFile.Text)
        ScriviFileIniBBlogger("WSJT_I", "Programma", cmbSoftware.Text)
        Me.Close()
    End Sub

    Private Sub btnSelAdif_Click(sender As Object, e As EventArgs) Handles btnSelAdif.Click
        Dim OpenFD As New OpenFileDialog
        OpenFD.Title = BBL.GetResource("WsjtxSelLog")
        OpenFD.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        OpenFD.Filter = "ADI files (*.adi)|*.adi|All files (*.*)|*.*"
        OpenFD.FilterIndex = 1
        ' RestoreDirectory puts the process working directory back after the dialog closes.
        OpenFD.RestoreDirectory = True

        If OpenFD.ShowDialog() = DialogResult.OK Then
            txtAdifFile.Text = OpenFD.FileName
        End If
    End Sub

    Private Sub cmbSoftware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSoftware.SelectedIndexChanged
        ' Cleared first so that any program without a known location leaves the box empty and must
        ' be browsed.
        txtAdifFile.Text = ""
        If cmbSoftware.Text = "WSJT-X" Then
            txtAdifFile.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\WSJT-X\wsjtx_log.adi"
        End If
        If cmbSoftware.Text = "JTDX" Then
            txtAdifFile.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\JTDX\wsjtx_log.adi"
        End If
        If cmbSoftware.Text = "MSHV" Then
            ' The D: location is used when that file exists; otherwise the C: location is filled
            ' in unchecked, and OK will refuse it if that file is missing too.
            Dim PathMshv As String = "D:\MSHV\log\mshvlog.adi"
            If Not File.Exists(PathMshv) Then
                txtAdifFile.Text = "C:\MSHV\log\mshvlog.adi"
            Else
                txtAdifFile.Text = PathMshv
            End If
        End If
    End Sub
End Class
