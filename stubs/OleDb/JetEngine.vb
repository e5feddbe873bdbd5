' Stands in for JRO.JetEngine (Microsoft Jet and Replication Objects, a COM library): CompactDatabase
' writes a compacted copy of the source database to the destination through SQLite's VACUUM INTO.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Namespace Global.JRO

    <ProgId("JRO.JetEngine")>
    Public Class JetEngine

        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Using source As New OleDbConnection(SourceConnection), dest As New OleDbConnection(Destconnection)
                source.Open()
                Dim target = OleDbConnection.RealPath(dest.DataSource)
                If System.IO.File.Exists(target) Then Throw New System.IO.IOException("Database already exists: " & target)
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("VACUUM INTO ?", source.Inner)
                    cmd.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter() With {.Value = target})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
