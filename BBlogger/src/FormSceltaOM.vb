' Lets the user pick one call from the distinct, non-blank MYCALL values in tabellauser, listed in
' ascending order. The combo is filled through an OleDb reader on load, and the first entry is
' preselected. Save copies the combo text into NomeScelto, while Escape leaves it as String.Empty.
Imports System.Data.OleDb
Public Class FormSceltaOM

    Public NomeScelto As String = String.Empty
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FormSceltaOM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tbs As OleDbDataReader = Nothing
        Try
            Me.Text = BBL.GetResource("String204")              'Scegliere il Call User
            Dim sqlr As String = "SELECT distinct mycall FROM tabellauser order by mycall asc"
            If BBL.OpenReaderOnDataBase(sqlr, tbs) = ClassBBlogger.SqlState.ExecSqlOK Then
                If tbs.HasRows Then
                    While tbs.Read
                        ' Appending "" turns a DBNull into an empty string, so null and blank
                        ' calls are both skipped.
                        If (tbs.Item("MYCALL") & "").ToString.Trim = "" Then Continue While
                        CmbMycall.Items.Add(tbs.Item("MYCALL"))
                    End While
                    CmbMycall.Text = CmbMycall.Items(0)
                End If
            End If
        Catch ex As Exception
        Finally
            ' Runs after success and after an exception alike, so the reader is always closed, and
            ' a failed query leaves tbs Nothing.
            If tbs IsNot Nothing Then tbs.Close()
            tbs = Nothing
        End Try
    End Sub

    Private Sub Btnsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnsave.Click
        NomeScelto = CmbMycall.Text
        Me.Close()
    End Sub

End Class
