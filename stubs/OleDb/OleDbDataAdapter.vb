' Stands in for System.Data.OleDb.OleDbDataAdapter (Microsoft Jet OLE DB provider): fills a DataSet or
' DataTable from the select command's translated SQL through Mono.Data.Sqlite's adapter.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Implements IDisposable

        ''' <summary>
        ''' Only a select command is kept and there is no Update, so unlike OleDbDataAdapter changes
        ''' cannot be written back.
        ''' </summary>
        Private ReadOnly selectCommand As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            Me.selectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            selectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(dataSet As DataSet) As Integer
            Using adapter As New SqliteDataAdapter(selectCommand.ToSqlite())
                Return adapter.Fill(dataSet)
            End Using
        End Function

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(selectCommand.ToSqlite())
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

        Public Function Fill(dataTable As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(selectCommand.ToSqlite())
                Return adapter.Fill(dataTable)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
