' Stands in for System.Data.OleDb.OleDbConnection (the Microsoft Jet / Access OLE DB provider, which
' Mono does not implement): opens the file named by the connection string's Data Source with SQLite
' (Mono.Data.Sqlite). The Jet password and Engine Type are ignored.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteConnection()
        Private _connectionString As String = ""

        Shared Sub New()
            JetSql.RegisterFunctions()
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(value As String)
                _connectionString = If(value, "")
                Inner.ConnectionString = "Data Source=" & RealPath(DataSource) & ";FailIfMissing=True"
            End Set
        End Property

        ''' <summary>The Data Source of the connection string, as written there.</summary>
        Public ReadOnly Property DataSource As String
            Get
                Dim m = Regex.Match(_connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
                Return If(m.Success, m.Groups(1).Value.Trim(), "")
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function GetSchema(collectionName As String, restrictionValues As String()) As DataTable
            Return Inner.GetSchema(collectionName, restrictionValues)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub

        ''' <summary>
        ''' Native SQLite gets the path, so a Windows path (backslashes, any letter case) is turned into
        ''' the real path of this file system: each part matched case-insensitively where it exists.
        ''' </summary>
        Friend Shared Function RealPath(windowsPath As String) As String
            Dim p As String = windowsPath.Replace("\"c, "/"c)
            If p.Length = 0 Then Return p
            Dim parts = p.Split("/"c)
            Dim result As String = If(p.StartsWith("/"), "/", "")
            For Each part In parts
                If part.Length = 0 Then Continue For
                Dim dir As String = If(result.Length = 0, ".", result)
                Dim found As String = part
                If Directory.Exists(dir) AndAlso Not File.Exists(Path.Combine(dir, part)) AndAlso Not Directory.Exists(Path.Combine(dir, part)) Then
                    For Each entry In Directory.GetFileSystemEntries(dir)
                        If String.Equals(Path.GetFileName(entry), part, StringComparison.OrdinalIgnoreCase) Then found = Path.GetFileName(entry) : Exit For
                    Next
                End If
                result = If(result.Length = 0 OrElse result.EndsWith("/"), result & found, result & "/" & found)
            Next
            Return result
        End Function

    End Class

End Namespace
