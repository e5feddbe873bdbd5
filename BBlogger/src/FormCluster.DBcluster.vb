' Reads and writes the Access (Jet) log database behind the cluster form through one OleDb
' connection held in a field. Whichever of OpenDBCluster or OpenReaderDBcluster runs first builds
' that connection from BBL.dbMainPath, and later calls reuse it. The helpers report success or
' failure as SqlState values instead of throwing. GetStatusDxccCluster joins mylog with the award
' and eQSL tables for one DXCC entity and band, fills a DataTable, then closes the connection with
' CloseDBLogCluster.
Imports System.Net.Sockets
Imports System.Data.OleDb

Imports BBlogger.ClassBBlogger.SerialPort
Imports BBlogger.clsSetting
Imports BBlogger.ClassBBlogger
Imports BBlogger.dxClusterClass
Imports BBlogger.ClassDataModes.KenwoodCat

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Shared by every helper here; it stays Nothing until the first open, and CloseDBLogCluster
    ''' only closes it, so the same object is reopened later.
    ''' </summary>
    Dim ObjConDBLog As OleDbConnection

    Public Delegate Sub ClusterChiusoEventHandler()
    Private Delegate Sub ConnectionErrorEventHandler(ByVal ex As Exception)
    Private Delegate Sub Rx(ByVal R As String)
    Public Delegate Sub gotwebEventHandler(ByVal url As String, ByVal title As String)

    Private Enum SocketStateEnum As Integer
        Disconnected = 0
        Connected = 1
        [Error] = 2
        Sending = 3
        Receving = 4
    End Enum

    Private Enum modemtnc As Integer
        UNKNOWN = 0
        DR_135_TP = 1
        KANTRONICS = 2
        PK232 = 3
        PK_AUTOB = 4
        TNC2 = 5
    End Enum

    ''' <summary>
    ''' Returns an empty table when the database cannot be opened, but Nothing when any exception
    ''' occurs, so callers must handle both results.
    ''' </summary>
    Public Function GetStatusDxccCluster(ByVal ParDxcc As String, ByVal BandCritery As String) As DataTable
        GetStatusDxccCluster = New DataTable
        Try
            Dim WSql As String = "SELECT distinct "
            WSql &= "mylog.id,mylog.CALLSIGN,mylog.MODO,mylog.BANDA,"
            WSql &= "mylog.QSLR,eqsl.lotwqslr,awdtable.aDXCC"
            WSql &= " FROM (mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID)"
            WSql &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            ' Parsing as Long normalises the code before it goes into the SQL, e.g. "0291" becomes
            ' 291; a non-numeric code throws and the function returns Nothing.
            WSql &= " WHERE codeDXCC =" & Long.Parse(ParDxcc).ToString() & " And "
            ' Rows are limited to the current station call and log name of VistaLogOM, each passed
            ' through CTsql.
            WSql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            WSql &= " logname=" & CTsql(VistaLogOM.LOGNAME) & ""
            WSql &= " and banda=" & CTsql(BandCritery)
            If OpenDBCluster() = SqlState.ExecSqlOK Then
                Using ObjCmd As New OleDbCommand(WSql, ObjConDBLog)
                    Dim ObjDbAdapter As New OleDbDataAdapter(ObjCmd)
                    Dim ObjDataset As New DataSet
                    ObjDbAdapter.Fill(ObjDataset, "mylog")
                    If ObjDataset.Tables(0) IsNot Nothing Then
                        GetStatusDxccCluster = ObjDataset.Tables(0)
                    End If
                    ObjDbAdapter.Dispose()
                End Using
                ' Only reached after a successful open, so an open failure skips the close.
                CloseDBLogCluster()
            End If
        Catch ex As Exception
            GetStatusDxccCluster = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets ParReader only on success; the connection is left open so the reader stays usable until
    ''' CloseDBLogCluster is called.
    ''' </summary>
    Private Function OpenReaderDBcluster(ByVal ParSql As String, ByRef ParReader As OleDbDataReader) As SqlState
        OpenReaderDBcluster = SqlState.ExecSqlOK
        Try
            If ObjConDBLog Is Nothing Then
                ObjConDBLog = New OleDb.OleDbConnection
                ObjConDBLog.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                ObjConDBLog.ConnectionString &= "Data Source=" & BBL.dbMainPath & ";"
                ObjConDBLog.ConnectionString &= "Jet OLEDB:Engine Type=5;"
            End If
            Dim ObjCmd As OleDbCommand
            ObjCmd = New OleDbCommand(ParSql, ObjConDBLog)
            Using ObjCmd
                If OpenDBCluster() = SqlState.ExecSqlOK Then
                    ParReader = ObjCmd.ExecuteReader()
                Else
                    Return SqlState.ExecSqlError
                End If
            End Using
        Catch ex As Exception
            OpenReaderDBcluster = SqlState.ExecSqlError
        End Try
    End Function

    Private Function OpenDBCluster() As SqlState
        OpenDBCluster = SqlState.ExecSqlOK
        Try
            If ObjConDBLog Is Nothing Then
                ObjConDBLog = New OleDb.OleDbConnection
                ObjConDBLog.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                ObjConDBLog.ConnectionString &= "Data Source=" & BBL.dbMainPath & ";"
                ObjConDBLog.ConnectionString &= "Jet OLEDB:Engine Type=5;"
            End If
            ' Opening only when closed lets helpers that are called in sequence share an already
            ' open connection.
            If ObjConDBLog.State = ConnectionState.Closed Then
                ObjConDBLog.Open()
            End If
        Catch ex As Exception
            OpenDBCluster = SqlState.ExecSqlError
        End Try
    End Function

    Private Function ExecSqlOnDBcluster(ByVal ParSql As String) As SqlState
        ExecSqlOnDBcluster = SqlState.ExecSqlOK
        Try
            If OpenDBCluster() = SqlState.ExecSqlOK Then
                Using ObjCmd As New OleDbCommand(ParSql, ObjConDBLog)
                    ' The affected row count is discarded, and any database error becomes
                    ' ExecSqlError.
                    ObjCmd.ExecuteNonQuery()
                End Using
            Else
                ExecSqlOnDBcluster = SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExecSqlOnDBcluster = SqlState.ExecSqlError
        End Try
    End Function

    Sub CloseDBLogCluster()
        Try
            ' If no helper has created the connection yet, reading State throws, and the empty
            ' Catch makes the call do nothing.
            If ObjConDBLog.State = ConnectionState.Open Then
                ObjConDBLog.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
