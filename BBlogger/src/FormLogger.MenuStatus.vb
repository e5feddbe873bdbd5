' Context-menu handlers on the log grid open a detail window for the selected row, or toggle the
' header style. Each status handler first closes any open window with the target form's name, then
' reads the selected row and shows a new window. Any exception, including having no selected row,
' is swallowed, so the click then does nothing.
Imports BBlogger
Imports System.Runtime.InteropServices

Namespace Global.BBlogger
Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Public Delegate Sub LogStartedEventHandler()

    Private Sub MenuStatusDXCC_Click(sender As Object, e As System.EventArgs) Handles MenuStatusDXCC.Click
        Try

            ' Closing a form while enumerating Application.OpenForms can change the collection;
            ' this inner Catch still lets the new window open.
            Try
                For Each f As Form In Application.OpenForms
                    If f.Name = "FormStatusDxcc" Then f.Close()
                Next
            Catch ex As Exception

            End Try

            ' CInt throws on a non-numeric cell, which silently cancels the window.
            Dim idq As Integer = CInt(GridLog.Rows(GridLog.SelectedRows(0).Index).Cells(1).Value)
            Dim dxc As String = ""
            ' The title stays empty when the grid has no "dxcc" column.
            If Not GridLog.Columns("dxcc") Is Nothing Then dxc = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("dxcc").Value
            Dim f1 As New FormStatusDxcc
            f1.VarDxcc = idq
            f1.Text = dxc
            f1.Show()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuStatusCall_Click(sender As Object, e As System.EventArgs) Handles MenuStatusCall.Click
        Try
            Try
                For Each f As Form In Application.OpenForms
                    If f.Name = "FormStoricoQso" Then f.Close()
                Next
            Catch ex As Exception

            End Try

            Dim Call1 As String
            Call1 = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("callsign").Value

            Dim f1 As New FormStoricoQso
            f1.Parcall = Call1

            f1.Show()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuHeaderStyle_Click(sender As Object, e As System.EventArgs) Handles MenuHeaderStyle.Click
        GridLog.EnableHeadersVisualStyles = Not (GridLog.EnableHeadersVisualStyles)
        ' The new state is saved as "1" or "0".
        ScriviFileIniBBlogger("MainConfiguration", "HeaderStyle", CStr(IIf(GridLog.EnableHeadersVisualStyles, "1", "0")))
    End Sub


End Class

End Namespace
