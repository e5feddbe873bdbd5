' Counts the Mylog rows in the main database that match a call and log name, and handles the
' fast-QSO button by querying open forms through BBL.CercaFormAperto before deciding whether to
' call MyLogger.NewQso.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Net.Http
Imports System.Security.Policy


Imports ClassBBlogger.Callsign
Imports ClassBBlogger.ClassBBlogger.OnAirTime

Imports ICSharpCode.SharpZipLib
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Security
Imports BBlogger.ModuleGlobal
Imports ClassBBlogger.ClassBBlogger
Imports BBlogger.BandModeMapping

Partial Public Class UCLogger

    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub LogStartedEventHandler()

    '=================================================================================
    ' Function:      FindNrTotRecords
    ' Inputs:        he call, the LogName
    ' Outputs:       The number of the qso in the log
    '=================================================================================
    Private Function FindNrTotRecords(ByVal mycall As String, ByVal log As String) As Integer

        Dim connStr As String
        Dim sqlCmd As String
        Dim result As Integer
        connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        connStr = connStr & "Data Source=" & BBL.dbMainPath & ";"
        connStr = connStr & "Jet OLEDB:Engine Type=5;"
        ' OleDb binds ? placeholders by position, so the parameters below must be added in this
        ' order: call first, then log name.
        sqlCmd = "SELECT COUNT(ID) FROM Mylog WHERE MyCall = ? AND LogName = ?"

        Using connection As New OleDbConnection(connStr), command As New OleDbCommand(sqlCmd, connection)
            command.Parameters.AddWithValue("@mycall", mycall)
            command.Parameters.AddWithValue("@logname", log)
            connection.Open()
            ' COUNT yields 0 when no rows match, so result is 0 rather than null for an unknown
            ' call or log.
            result = CInt(command.ExecuteScalar)
            connection.Close()
        End Using

        Return result

    End Function


    Private Sub BtnFastQSO_Click(sender As Object, e As EventArgs) Handles BtnFastQSO.Click

        Dim qsoF As New FormQSOFast()
        BBL.CercaFormAperto("FormQSO", Nothing, True)
        ' A fresh FormQSOFast is built on every click and passed here.
        If BBL.CercaFormAperto("FormQSOFast", qsoF, False) Then
        Else
            ' Reached only when the check above returns False; a True result leaves the click
            ' without further action.
            MyLogger.NewQso(Nothing, True)
        End If


    End Sub

End Class
