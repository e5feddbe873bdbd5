' Lets the user pick an ADIF export target and a destination file, then passes the current log and
' ListOfId to the matching export routine on BBL. On load it restores the last export folder and
' the eQSL message from the ini file, and it offers only the targets whose account settings are
' filled in. The browse button writes a full file path into the path box. The export button needs
' that path to end in ".adi", runs the export, stores the file's parent folder back to the ini
' file and closes the form, which in turn saves the eQSL message.
Imports BBlogger.ModuleGlobal
Imports System.Windows.Forms
Imports System.IO
Imports System.Resources
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports sysData = System.Data

Public Class MenuExportAdif
    ''' <summary>
    ''' Passed unchanged to every export call; this class never reads or fills it.
    ''' </summary>
    Public ListOfId As ArrayList
    Private Sub MenuExportAdif_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the Close() at the end of an export, so the message is
        ' saved whether or not an export took place.
        ScriviFileIniBBlogger("MainConfiguration", "EqslMessage", TextEqslComment.Text)
    End Sub

    Private Sub MenuExportAdif_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        LblFile2.Text = BBL.GetResource("String38") + " >"

        ' The stored value is a folder, not a file, so the path box starts without a ".adi" name
        ' and the export button first asks for one.
        TextPathExport.Text = LeggeFileIniBBLogger("MainConfiguration", "LastFileExportPath")
        If TextPathExport.Text = "" Then
            TextPathExport.Text = Application.StartupPath + "\FilesAdif\"
        End If

        TextEqslComment.Text = LeggeFileIniBBLogger("MainConfiguration", "EqslMessage")


        CmbEsport.Items.Add("ADIF Log Generic")
        If VistaLogOM.EQSLPSW <> "" And VistaLogOM.EQSLUSER <> "" Then
            CmbEsport.Items.Add("ADIF Confirm eQSL")
        End If

        If VistaLogOM.LOTWPSW <> "" And VistaLogOM.LOTWUSER <> "" Then
            CmbEsport.Items.Add("ADIF Request LoTW")
        End If

        If VistaLogOM.CodeHRDNet <> "" Then
            CmbEsport.Items.Add("ADIF HrdLog.net")
        End If


        If VistaLogOM.ENZOUSER <> "" Then
            ' The QRZLog target is offered only when the stored user value contains a hyphen.
            If VistaLogOM.ENZOUSER.Contains("-") Then
                CmbEsport.Items.Add("ADIF QRZLog")
            End If
        End If

        If VistaLogOM.ClubLogPSW <> "" And VistaLogOM.ClubLogMail <> "" Then
            CmbEsport.Items.Add("ADIF ClubLog")
        End If

        ' Index 0 is always the generic entry, so a selection always exists; setting it also
        ' raises SelectedIndexChanged, which hides the eQSL fields.
        CmbEsport.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Ensures the folder exists, then shows a save dialog seeded with the log name. If the user
    ''' cancels, the box keeps its old text; if anything throws, the box is cleared.
    ''' </summary>
    Private Sub PathFileExport()
        Try
            Dim PathExpo As String = TextPathExport.Text

            If PathExpo = "" Then
                PathExpo = Application.StartupPath + "\FilesAdif\"
                TextPathExport.Text = PathExpo
            End If

            If IO.Directory.Exists(PathExpo) = False Then
                IO.Directory.CreateDirectory(PathExpo)
            End If

            Dim PathExpoSaveAdif As New System.Windows.Forms.SaveFileDialog
            PathExpoSaveAdif.CreatePrompt = True
            PathExpoSaveAdif.OverwritePrompt = True
            Dim logName As String = CorrectString(VistaLogOM.LOGNAME)
            PathExpoSaveAdif.FileName = logName
            PathExpoSaveAdif.DefaultExt = "adi"
            PathExpoSaveAdif.Filter = "File ADIF (*.adi)|*.adi"
            PathExpoSaveAdif.InitialDirectory = PathExpo

            If PathExpoSaveAdif.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                TextPathExport.Text = PathExpoSaveAdif.FileName
            End If


        Catch ex As Exception
            TextPathExport.Text = ""
        End Try
    End Sub

    Private Sub BtnPathFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPathFileExport.Click
        PathFileExport()
    End Sub

    Private Sub BtnExportAdif_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnExportAdif.Click
        Try
            ' A folder path such as "...\FilesAdif\" fails this check, so the user gets a message
            ' and the save dialog, and the form stays open.
            If Not TextPathExport.Text.ToLower() _
                .EndsWith(".adi") Then
                MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                PathFileExport()

                Return
            End If

            Select Case CmbEsport.SelectedItem.ToString()
                Case "ADIF Log Generic"
                    BBL.ExportLogAdifGeneric("", "", VistaLogOM, TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO,
                        ListOfId)

                Case "ADIF Confirm eQSL"
                    BBL.ExportLogAdifEQSL("",
                        TextEqslComment.Text,
                        VistaLogOM, TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO, ListOfId)

                Case "ADIF Request LoTW"
                    BBL.ExportLogAdifLOTW("", VistaLogOM, TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO, ListOfId)
                ' Entries are matched by their text, because which optional entries are there
                ' depends on the configured accounts.
                Case Else
                    If CmbEsport.SelectedItem.ToString().Contains("HrdLog") Then
                        BBL.ExportLogAdifHrdLog("", VistaLogOM,
                            TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO, ListOfId)
                    ElseIf CmbEsport.SelectedItem.ToString().Contains("QRZLog") Then
                        BBL.ExportLogAdifEnzoLog("", VistaLogOM,
                            TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO, ListOfId)
                    ElseIf CmbEsport.SelectedItem.ToString().Contains("ClubLog") Then
                        BBL.ExportLogAdifClubLog("", VistaLogOM,
                            TextPathExport.Text, ClassBBlogger.EsportAdif.ALLQSO, ListOfId)
                    End If

            End Select
            ' DirectoryInfo over a file path still yields its containing folder:
            ' "...\FilesAdif\mylog.adi" gives "...\FilesAdif", which the next load reads back.
            Dim PathExpo As New System.IO.DirectoryInfo(TextPathExport.Text)
            ScriviFileIniBBlogger("MainConfiguration", "LastFileExportPath", PathExpo.Parent.FullName)
            TextPathExport.Text = PathExpo.Parent.FullName

        Catch ex As Exception
        End Try
        ' Reached after a finished export and also after any exception, since the catch block is
        ' empty.
        Close()
    End Sub

    Private Sub CmbEsport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbEsport.SelectedIndexChanged
        ' Both fields are hidden first, so every entry except eQSL leaves them hidden.
        TextEqslComment.Visible = False
        LblEqsl.Visible = False
        ' The message field shows only for the eQSL entry.
        If CmbEsport.Text = "ADIF Confirm eQSL" Then
            TextEqslComment.Visible = True
            LblEqsl.Visible = True
        End If
    End Sub
End Class
