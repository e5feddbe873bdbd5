' Loads the log's distinct callsigns without a slash, sorted ascending, into memory once when the
' form opens. GetCallOnText filters that list into ListCalls, and Enter or a double-click raises
' ShowCall with the selected call. Load must run before GetCallOnText; after closing, the list is
' Nothing and filtering fails into the empty catch.
Imports System.Data.OleDb

Public Class FormExpCalls

    Private strCallsAllLog As ArrayList

    Public Event ShowCall(ByVal arg As String)

    Private Sub CaricaCalls()

        Try
            Dim sql As String = ""
            ' instr(callsign,'/')=0 drops every callsign that contains a slash.
            sql = "select distinct callsign from mylog where instr(callsign,'/')=0 order by callsign asc"
            Dim rs As OleDbDataReader = Nothing
            Dim result As Short = BBL.OpenReaderOnDataBase(sql, rs)
            ' On any other result the list stays empty and no message is shown.
            If result = ClassBBlogger.SqlState.ExecSqlOK Then
                If rs.HasRows Then
                    Do While rs.Read()
                        strCallsAllLog.Add(rs("callsign"))
                    Loop
                End If
                rs.Close()
            End If

            ' Runs whether or not the reader opened.
            BBL.CloseDBLog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub FormExpCalls_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            strCallsAllLog.Clear()
            strCallsAllLog = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FormExpCalls_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Enter Then
            If ListCalls.SelectedItems.Count > 0 Then
                Dim call1 As String = ListCalls.SelectedItems(0).Text
                RaiseEvent ShowCall(call1)
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FormExpCalls_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Must exist before CaricaCalls adds to it.
        strCallsAllLog = New ArrayList

        CaricaCalls()


    End Sub

    Public Sub GetCallOnText(ByVal ParCall As String)

        Try
            ListCalls.Items.Clear()
            ListCalls.BeginUpdate()
            For Each call1 As String In strCallsAllLog
                ' Keeps the form responsive while a long list is scanned.
                Application.DoEvents()
                ' With empty text the list is cleared on the first pass, so nothing is shown
                ' rather than every callsign.
                If ParCall = "" Then ListCalls.Items.Clear() : Exit For
                ' String.Contains is case-sensitive, so lowercase text won't match uppercase
                ' callsigns.
                If call1.Contains(ParCall) Then
                    ListCalls.Items.Add(call1)
                End If
            Next

            ListCalls.EndUpdate()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ListCalls_DoubleClick(sender As Object, e As System.EventArgs) Handles ListCalls.DoubleClick

        Try
            ' With nothing selected, SelectedItems(0) throws and the empty catch ignores the
            ' double-click.
            Dim call1 As String = ListCalls.SelectedItems(0).Text
            RaiseEvent ShowCall(call1)
        Catch ex As Exception

        End Try

    End Sub
End Class
