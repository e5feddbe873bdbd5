' Decides whether a cluster spot is new for the current log by querying the Jet/Access log
' database through OleDb. The checks cover a CQ zone or DXCC never worked, one not worked on the
' spot's band, and a DXCC worked on that band but never confirmed. Each returns a NewOne holding a
' message and colours, an empty NewOne when nothing is new, or Nothing on unusable input. Every
' query is filtered by the current MYCALL and LOGNAME from VistaLogOM and shares the ObjConDBLog
' field. OpenDBCluster opens that connection on demand and leaves it open, and readers from
' OpenReaderDBcluster must be closed by the caller.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.io
Imports System.Net.Sockets
Imports System.Data.OleDB
Imports System.Windows


Partial Public Class UCcluster
    Inherits UserControl

#Region "Componenet Designer generated code"
#End Region


#Region "Property/Field"
    Enum modemtnc
        UNKNOWN
        DR_135_TP
        KANTRONICS
        PK232
        PK_AUTOB
        TNC2
    End Enum
    Public Delegate Sub ClusterChiusoEventHandler()
    Private delegate Sub ConnectionErrorEventHandler(ByVal ex As Exception)
    Private delegate Sub Rx(R As String)

    ''' <summary>
    ''' Shared connection for every query in this control; it is created lazily by
    ''' OpenReaderDBcluster or OpenDBCluster, stays open between calls and is closed only by
    ''' CloseDBLogCluster.
    ''' </summary>
    Dim ObjConDBLog As OleDbConnection


    Private Enum SocketStateEnum
        Disconnected = 0
        Connected = 1
        [Error] = 2
        Sending = 3
        Receving = 4
    End Enum
#End Region

#Region "Function and actions"

    ''' <summary>
    ''' Returns Nothing for missing or non-numeric input, a coloured NewOne for a zone never worked
    ''' or not worked on this band, and otherwise an empty NewOne; errors are swallowed and also
    ''' yield the empty NewOne.
    ''' </summary>
    Private Function CheckForNewOneWaz(ByVal parWaz As String, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim rNewOne As New ClassBBlogger.NewOne
        Dim oReadermywazcluster As OleDbDataReader = Nothing
        Try
            If parWaz Is Nothing Or FreqOrBand Is Nothing Then Return Nothing
            ' The zone is placed unquoted into the WHERE clause, so only numeric text reaches the
            ' query.
            If Not IsNumeric(parWaz) Then Return Nothing
            Dim sSql As String = String.Empty
            Dim result As String = String.Empty
            Dim band As String = String.Empty
            ' A band name such as "20m" fails IsNumeric and is used as is; anything else is read
            ' with Val as a frequency and mapped by BBL.FreqToBand.
            If (FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand)) Then
                band = FreqOrBand
            Else
                band = BBL.FreqToBand(Val(FreqOrBand))
            End If

            sSql = "SELECT BANDA FROM mylog WHERE waz=" & parWaz & " AND"
            sSql &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sSql &= " LOGNAME = " & CTsql(VistaLogOM.LOGNAME)

            If OpenReaderDBcluster(sSql, oReadermywazcluster) = ClassBBlogger.SqlState.ExecSqlOK Then
                ' No rows means the zone was never logged on any band, which outranks the per-band
                ' case.
                If Not oReadermywazcluster.HasRows Then
                    rNewOne.Message = parWaz & " : New One CQ Zone (" & parWaz & ")"
                    rNewOne.ForeColor = Color.Black
                    rNewOne.BackColor = Color.LightCyan
                    Return rNewOne
                Else
                    ' Rows are scanned until one matches the band; if one matches, result is set
                    ' and the method falls through to the empty NewOne, meaning nothing new.
                    While oReadermywazcluster.Read
                        If oReadermywazcluster("BANDA") & "" = band Then
                            result = band
                            Exit While
                        End If
                    End While
                    If result = "" Then
                        rNewOne.Message = parWaz & " : New CQ Zone (" & parWaz & ") in " & band
                        rNewOne.ForeColor = Color.Black
                        rNewOne.BackColor = Color.LightGreen
                        Return rNewOne
                    End If
                End If
            End If
        Catch ex As Exception

        Finally
            If oReadermywazcluster IsNot Nothing Then oReadermywazcluster.Close()
        End Try
        Return rNewOne
    End Function

    Private Function CheckForNewOneDXCC(ByVal Pardxcc As ClassDXCC.DXCC, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim rNewOne As New ClassBBlogger.NewOne
        Dim oReadermydxcccluster As OleDbDataReader = Nothing
        Try
            ' A CODEDXCC of 0 is treated as an unresolved entity and yields Nothing.
            If Pardxcc.CODEDXCC = 0 Or FreqOrBand Is Nothing Then Return Nothing
            Dim sSql As String = String.Empty
            Dim result As String = String.Empty
            Dim band As String = String.Empty
            If (FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand)) Then
                band = FreqOrBand
            Else
                band = BBL.FreqToBand(Val(FreqOrBand))
            End If

            sSql = "SELECT BANDA FROM mylog"
            sSql &= " WHERE codeDXCC =" & Pardxcc.CODEDXCC & " And "

            sSql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            ' GROUP BY BANDA returns one row per band already worked for this entity, so the loop
            ' below compares distinct bands.
            sSql &= " logname=" & CTsql(VistaLogOM.LOGNAME) & " GROUP BY BANDA"

            If OpenReaderDBcluster(sSql, oReadermydxcccluster) = ClassBBlogger.SqlState.ExecSqlOK Then
                ' No rows at all gives the strongest alert (yellow on red); rows without the
                ' spot's band give the weaker per-band alert.
                If Not oReadermydxcccluster.HasRows Then
                    rNewOne.Message = Pardxcc.COUNTRY & " : New One DXCC !!!"
                    rNewOne.ForeColor = Color.Yellow
                    rNewOne.BackColor = Color.Red
                    Return rNewOne
                Else
                    While oReadermydxcccluster.Read
                        If oReadermydxcccluster("BANDA") & "" = band Then
                            result = band
                            Exit While
                        End If
                    End While
                    If result = "" Then
                        rNewOne.Message = Pardxcc.COUNTRY & " : New One DXCC in " & band
                        rNewOne.ForeColor = Color.Black
                        rNewOne.BackColor = Color.Yellow
                        Return rNewOne
                    End If

                End If
            End If


        Catch ex As Exception

        Finally
            If oReadermydxcccluster IsNot Nothing Then oReadermydxcccluster.Close()
        End Try
        Return rNewOne
    End Function

    ''' <summary>
    ''' Reports a DXCC that has QSOs on the spot's band but none of them confirmed; it returns the
    ''' empty NewOne when the band was never worked, when any QSO is confirmed, or on error.
    ''' </summary>
    Private Function CheckForDXCCnotConfirmed(ByVal Pardxcc As ClassDXCC.DXCC, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim rNewConfirmed As New ClassBBlogger.NewOne
        Dim oReaderdxccnotconfirmedcluster As OleDbDataReader = Nothing
        Try
            If Pardxcc.CODEDXCC = 0 Or FreqOrBand Is Nothing Then Return Nothing


            Dim sSql As String = String.Empty
            Dim year As String = String.Empty
            Dim result As String = "N"
            Dim band As String = String.Empty

            If (FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand)) Then
                band = FreqOrBand
            Else
                band = BBL.FreqToBand(Val(FreqOrBand))
            End If

            sSql = "SELECT "
            sSql &= " mylog.QSLR,eqsl.lotwqslr,mylog.datautc"
            sSql &= " FROM mylog left join eqsl on eqsl.eid=mylog.id"


            sSql &= " WHERE codeDXCC =" & Pardxcc.CODEDXCC & " AND"
            sSql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sSql &= " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND"
            sSql &= " mylog.banda=" & CTsql(band)
            sSql &= " group by mylog.QSLR,eqsl.lotwqslr,mylog.datautc"
            ' Ascending date order matters: when no confirmation is found the loop reads every
            ' row, so year ends up as the year of the most recent QSO on that band.
            sSql &= " order by datautc asc"

            If OpenReaderDBcluster(sSql, oReaderdxccnotconfirmedcluster) = ClassBBlogger.SqlState.ExecSqlOK Then
                If oReaderdxccnotconfirmedcluster.HasRows Then
                    While oReaderdxccnotconfirmedcluster.Read
                        year = CDate(oReaderdxccnotconfirmedcluster("datautc")).Year
                        ' A QSO counts as confirmed when paper QSLR is "Y" or "D" or the LoTW flag
                        ' from the left-joined eqsl row is "Y"; appending "" turns DBNull fields
                        ' into empty strings so the comparisons do not fail.
                        If (oReaderdxccnotconfirmedcluster("qslr") & "" = "Y" Or oReaderdxccnotconfirmedcluster("qslr") & "" = "D" Or oReaderdxccnotconfirmedcluster("lotwqslr") & "" = "Y") Then
                            result = "Y"
                            Exit While
                        End If
                    End While
                    ' result stays "N" only if every row was read without a confirmation.
                    If result = "N" Then
                        rNewConfirmed.Message = Pardxcc.COUNTRY & " : Wkd in " & band & " in " & year & " not yet Cfm"
                        rNewConfirmed.ForeColor = Color.Black
                        rNewConfirmed.BackColor = Color.Orange
                        Return rNewConfirmed
                    End If
                End If


            End If
        Catch ex As Exception

        Finally
            If oReaderdxccnotconfirmedcluster IsNot Nothing Then oReaderdxccnotconfirmedcluster.Close()
        End Try
        Return rNewConfirmed
    End Function

    ''' <summary>
    ''' Returns every QSO for the given DXCC on the given band with its QSL, LoTW and award columns,
    ''' Nothing for a non-numeric DXCC or on any error, and an empty table if the database cannot be
    ''' opened.
    ''' </summary>
    Public Function GetStatusDxccCluster(ByVal ParDxcc As String, ByVal BandCritery As String) As DataTable
        Dim result As New DataTable
        Try
            If Not IsNumeric(ParDxcc) Then Return Nothing
            Dim sSql As String = "SELECT distinct "
            sSql &= "mylog.id,mylog.CALLSIGN,mylog.MODO,mylog.BANDA,"
            sSql &= "mylog.QSLR,eqsl.lotwqslr,awdtable.aDXCC"
            ' Jet needs the first LEFT JOIN wrapped in parentheses before a second join can
            ' follow.
            sSql &= " FROM (mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID)"
            sSql &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            sSql &= " WHERE codeDXCC =" & ParDxcc & " And "

            sSql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sSql &= " logname=" & CTsql(VistaLogOM.LOGNAME)

            sSql &= " and banda=" & CTsql(BandCritery)

            ' OpenDBCluster opens this control's own connection, while the command below runs on
            ' the connection returned by BBL.TornaObjConDBLog.
            If OpenDBCluster() = ClassBBlogger.SqlState.ExecSqlOK Then
                Using mySqlCommand As New OleDbCommand(sSql, BBL.TornaObjConDBLog())
                    '////////////////////READ//////////////////////////
                    Dim adp As New OleDbDataAdapter(mySqlCommand)
                    Dim ds As New DataSet
                    ' Fill opens and closes the adapter's connection itself if it is not already
                    ' open.
                    adp.Fill(ds, "mylog")
                    If ds.Tables(0) IsNot Nothing Then
                        result = ds.Tables(0)
                    End If
                    adp.Dispose()

                End Using
                ' Unlike the reader-based checks, this path closes the shared connection when it
                ' finishes.
                CloseDBLogCluster()
            End If
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Closes the shared connection if it is open; any exception, including the one raised when the
    ''' field was never created, is ignored.
    ''' </summary>
    Public Sub CloseDBLogCluster()

        Try
            If ObjConDBLog.State = ConnectionState.Open Then
                ObjConDBLog.Close()
            End If
        Catch Ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Executes ParSql and hands back an open reader through ParReader; disposing the command at
    ''' the end of Using leaves the reader usable, so the caller must close it. On failure the
    ''' result is ExecSqlError and ParReader keeps its previous value, which is Nothing for every
    ''' caller here.
    ''' </summary>
    Private Function OpenReaderDBcluster(ByVal ParSql As String, ByRef ParReader As OleDbDataReader) As ClassBBlogger.SqlState
        ' The function name acts as the return variable: it starts as ExecSqlOK and is overwritten
        ' only on failure.
        OpenReaderDBcluster = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If ObjConDBLog Is Nothing Then
                ObjConDBLog = New OleDbConnection
                ObjConDBLog.ConnectionString = _
                "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=<DB_PASSWORD>;"
                ObjConDBLog.ConnectionString += "Data Source=" & BBL.dbMainPath & ";"
                ' Engine Type=5 selects the Jet 4 database format.
                ObjConDBLog.ConnectionString += "Jet OLEDB:Engine Type=5;"
            End If
            Using mySqlCommand As New OleDb.OleDbCommand(ParSql, ObjConDBLog)
                If OpenDBCluster() = ClassBBlogger.SqlState.ExecSqlOK Then
                    ParReader = mySqlCommand.ExecuteReader()
                Else
                    OpenReaderDBcluster = ClassBBlogger.SqlState.ExecSqlError
                End If

            End Using
        Catch ex As Exception
            OpenReaderDBcluster = ClassBBlogger.SqlState.ExecSqlError
        End Try

    End Function


    ''' <summary>
    ''' Builds the connection if it does not exist and opens it only when its state is Closed, so
    ''' repeated calls reuse one open connection; any failure returns ExecSqlError.
    ''' </summary>
    Private Function OpenDBCluster() As ClassBBlogger.SqlState
        OpenDBCluster = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If ObjConDBLog Is Nothing Then
                ObjConDBLog = New OleDbConnection
                ObjConDBLog.ConnectionString = _
                "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=<DB_PASSWORD>;"
                ObjConDBLog.ConnectionString += "Data Source=" & BBL.dbMainPath & ";"
                ObjConDBLog.ConnectionString += "Jet OLEDB:Engine Type=5;"
            End If
            If ObjConDBLog.State = ConnectionState.Closed Then ObjConDBLog.Open()
        Catch ex As Exception
            OpenDBCluster = ClassBBlogger.SqlState.ExecSqlError
        End Try

    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows on the shared connection and leaves that connection
    ''' open afterwards; any failure to open or execute returns ExecSqlError.
    ''' </summary>
    Private Function ExecSqlOnDBcluster(ByVal ParSql As String) As ClassBBlogger.SqlState
        ExecSqlOnDBcluster = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If OpenDBCluster() = ClassBBlogger.SqlState.ExecSqlOK Then

                Using mySqlCommand As New OleDb.OleDbCommand(ParSql, ObjConDBLog)

                    '////////////////EXECUTE////////////////////////
                    mySqlCommand.ExecuteNonQuery()
                End Using
            Else
                ExecSqlOnDBcluster = ClassBBlogger.SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExecSqlOnDBcluster = ClassBBlogger.SqlState.ExecSqlError
        End Try
    End Function




#End Region

End Class
