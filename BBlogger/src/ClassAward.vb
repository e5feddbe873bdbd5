Imports System.Data.OleDb
Imports BBlogger.ClassBBlogger

Partial Public Class ClassAward

    Public AwardName As CUSTOMERaward

    ''' <summary>
    ''' Shared by all methods here; opening another file closes whatever file the connection held,
    ''' so lookups must not overlap.
    ''' </summary>
    Public ObjConDBAward As New OleDbConnection

    Public Event BtnAWClick As BtnAWClickEventHandler

    ''' <summary>
    ''' Lets outside code fire BtnAWClick; handlers receive AwType unchanged.
    ''' </summary>
    Public Sub BtnInfoAWClick(ByVal AwType As CUSTOMERaward)
        RaiseEvent BtnAWClick(AwType)
    End Sub

    ''' <summary>
    ''' Returns True only when the connection opens, the query succeeds and its result has a column
    ''' named FieldName; any exception is swallowed and leaves False.
    ''' </summary>
    Public Function CheckExistingField(ByVal DBName As String, ByVal TableName As String,
                                      ByVal FieldName As String) As Boolean
        CheckExistingField = False

        Try
            If OpenConnToDBAward(DBName) = SqlState.ExecSqlOK Then
                Dim strSQL As String = ""
                Dim Rec As New DataSet
                Dim ObjTable As New DataTable

                ' TOP 1 keeps the fill to at most one row; only the column schema is used, so an
                ' empty table still reports its columns.
                strSQL = "select top 1 * from " & TableName

                Dim comm As New OleDbDataAdapter(strSQL, Me.ObjConDBAward)
                comm.Fill(Rec, "awd")

                If Rec.Tables(0) IsNot Nothing Then

                    ObjTable = Rec.Tables(0)

                    If ObjTable.Columns.Contains(FieldName) Then
                        CheckExistingField = True
                    End If
                End If

                comm.Dispose()
                Rec.Dispose()
                ObjTable.Dispose()
            End If
        Catch ex As Exception
        End Try
        ' Runs whether or not the open or the query succeeded; closing an already closed
        ' connection does nothing.
        ObjConDBAward.Close()

    End Function

    ''' <summary>
    ''' Builds the connection string from the file name, e.g. DbName "IOTA" opens
    ''' filesaward\IOTA.mdb under the start-up folder. Any failure while setting up or opening maps
    ''' to ExecSqlError.
    ''' </summary>
    Public Function OpenConnToDBAward(ByVal DbName As String) As SqlState
        OpenConnToDBAward = SqlState.ExecSqlOK
        Try
            ' Closing first is required because ConnectionString cannot be changed on an open
            ' connection.
            If ObjConDBAward.State = ConnectionState.Open Then ObjConDBAward.Close()
            ObjConDBAward.ConnectionString =
            "Provider=Microsoft.Jet.OLEDB.4.0;" &
            "Jet OLEDB:Database Password=DB_PASSWORD;"
            ObjConDBAward.ConnectionString &=
                            "Data Source=" & Application.StartupPath & "\filesaward\" & DbName & ".mdb;"
            ObjConDBAward.ConnectionString &= "Jet OLEDB:Engine Type=5;"
            ObjConDBAward.Open()
        Catch ex As Exception
            OpenConnToDBAward = SqlState.ExecSqlError
        End Try
    End Function
    '/////////////////////////////////////////////////////////////
    Public Function GetTIMEZONEUSA(ByRef parCodeDxcc As Integer,
                                   ByVal ParState As String) As Date
        ' Returns the value GetTimeDX builds from the offset and legal_h of the matching usatz
        ' row; if several rows match the last one wins, and with no row or on error the default
        ' Date is returned.
        Try
            If OpenConnToDBAward("USATIMEZONE") = SqlState.ExecSqlOK Then
                Dim strSql As String = String.Empty
                Dim LocReaderAward As OleDbDataReader = Nothing

                ' The code is written unquoted as a number; the state goes through CTsql.
                strSql = "SELECT offset,legal_h FROM usatz where CODE=" & parCodeDxcc & ""
                strSql &= " AND STATE=" & CTsql(ParState)

                If OpenReaderOnDBAward(strSql, LocReaderAward) = SqlState.ExecSqlOK Then
                    Do While LocReaderAward.Read

                        ' Appending "" turns a DBNull field into an empty string before the call.
                        GetTIMEZONEUSA =
                        BBL.ObjDxcc.GetTimeDX(LocReaderAward.Item("offset") & "",
                                              LocReaderAward.Item("legal_h") & "")
                    Loop
                End If
                LocReaderAward = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Runs ParSql on the connection the caller already opened and hands the reader back through
    ''' ParReader; the Using disposes only the command, leaving the reader for the caller.
    ''' </summary>
    Private Function OpenReaderOnDBAward(ByVal ParSql As String,
     ByRef ParReader As OleDbDataReader) As SqlState
        Try
            Using CMD As New OleDbCommand(ParSql, Me.ObjConDBAward)
                ParReader = CMD.ExecuteReader()
            End Using
            OpenReaderOnDBAward = SqlState.ExecSqlOK
        Catch ex As Exception
            OpenReaderOnDBAward = SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Reports ExecSqlOK when ParRef exists in the list for award DbRef, or when that award has no
    ''' list; ExecSqlError when it is absent, the file cannot be opened or the query fails.
    ''' </summary>
    Public Function GetTypeAward(ByVal ParRef As String,
                                 ByVal DbRef As CUSTOMERaward) As SqlState
        GetTypeAward = SqlState.ExecSqlError
        Try
            Dim LocReaderAward As OleDbDataReader = Nothing
            Dim strsql As String = String.Empty
            Dim DbName As String = String.Empty
            ' Doubling single quotes keeps a reference such as O'X inside the quoted literal as
            ' O''X.
            Dim SafeRef As String = Replace(ParRef, "'", "''")

            Select Case DbRef
                Case CUSTOMERaward.DAI
                    DbName = "abbeys"
                    strsql = "SELECT id_dai FROM tabellaabbazie where id_dai='" & SafeRef & "'"
                Case CUSTOMERaward.IOCA
                    DbName = "IOCA"
                    strsql = "SELECT ioca FROM tabellaabbazie where ioca='" & SafeRef & "'"
                Case CUSTOMERaward.MIA
                    DbName = "MIA"
                    strsql = "SELECT codice FROM mia where codice='" & SafeRef & "'"
                Case CUSTOMERaward.DCI
                    DbName = "DCI"
                    strsql = "SELECT ref FROM DCI where ref='" & SafeRef & "'"
                Case CUSTOMERaward.IOTA
                    DbName = "IOTA"
                    strsql = "SELECT iota_ref FROM iota where iota_ref='" & SafeRef & "'"
                Case CUSTOMERaward.IIA
                    DbName = "ITALY"
                    strsql = "SELECT codice FROM iia where codice='" & SafeRef & "'"
                Case CUSTOMERaward.WFF
                    DbName = "CCC"
                    ' This branch builds its condition from ParRef through CTsql instead of
                    ' SafeRef.
                    strsql = "SELECT name FROM WFF where REF_WFF=" & CTsql(ParRef) & ""
                Case CUSTOMERaward.IIA_NEW
                    DbName = "ITALY"
                    strsql = "SELECT codice_iia FROM iia_new where codice_iia='" & SafeRef & "'"
                Case Else
                    ' No list is read for the other awards (DMI, DLI, IFFA): the callers' format
                    ' check alone decides, so the reference is taken as found.
                    Return SqlState.ExecSqlOK
            End Select
            If OpenConnToDBAward(DbName) = SqlState.ExecSqlOK Then

                If OpenReaderOnDBAward(strsql, LocReaderAward) = SqlState.ExecSqlOK Then
                    ' Only the presence of a row is tested; the selected column matters just for
                    ' the WHERE clause.
                    If LocReaderAward.HasRows Then
                        GetTypeAward = SqlState.ExecSqlOK
                    End If
                End If

                ObjConDBAward.Close()
            End If
            LocReaderAward = Nothing
        Catch ex As Exception
            GetTypeAward = SqlState.ExecSqlError
        End Try
    End Function

End Class
