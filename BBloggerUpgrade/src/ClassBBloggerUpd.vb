' Wraps the Jet databases used by the upgrade tool: a log database, a manager database, and one
' award database at a time, each reached through an OleDb connection kept as a field. The SQL
' helpers report their outcome as a SqlState and catch exceptions rather than throw them. Most
' other members also swallow errors and fall back to a default result. The log connection opens on
' demand and stays open until CloseDBLog. An award query needs OpenConnToDBAward first, which
' repoints the one award connection each time. Manager rows flow from the log's mymanagers table
' into managers and back, and GetResource picks localized text by the language read when the
' object is created.
Imports BBloggerUpgrade.ClassBBloggerUpd
Imports System.Data.OleDb

Public Class ClassBBloggerUpd
    ''' <summary>
    ''' Connection to db_log.mdb, opened on demand by OpenConnToDBLog. It stays open for readers
    ''' handed to callers until CloseDBLog closes it.
    ''' </summary>
    Private ObjConDBLog As New OleDb.OleDbConnection
    ''' <summary>
    ''' Opened and closed within each CheckingManager call.
    ''' </summary>
    Private ObjConManager As New OleDb.OleDbConnection
    Private ObjConDBDxcc As New OleDb.OleDbConnection
    ''' <summary>
    ''' Has no connection string until OpenConnToDBAward sets one for the chosen file under
    ''' filesaward.
    ''' </summary>
    Private ObjConDBAward As New OleDb.OleDbConnection
    ''' <summary>
    ''' Val turns the INI value into a number that is cast by enum position: 0 Italian, 1 English, 2
    ''' Spanish, 3 German, 4 French. For example, "2" selects Spanish.
    ''' </summary>
    Public MyLanguage As Lingua = (Val(LeggeFileIniBBLogger("MainConfiguration", "Language")))
    Public Structure ISLAND
        Dim REF As String
        Dim NAME As String
        Dim GROUP As String
        Dim DELETED As Boolean
        Dim VALID_FROM As Date
        Dim VALID_UNTIL As Date
    End Structure
    Public Enum Lingua
        ITALIAN
        ENGLISH
        SPANISH
        GERMAN
        FRENCH
    End Enum
    Public Structure InfoManager
        Dim ManagerCall As String
        Dim ManagerYear As String
        Dim ManagerInfo As String
        Dim Manager As String
    End Structure
    Public Structure IslandRef
        Dim DXCC As String
        Dim LOCAL As String
        Dim ISLAND_NAME As String
        Dim MIA As String
        Dim IOCA As String
        Dim IOTA As String
        Dim COMMENT As String
    End Structure
    ''' <summary>
    ''' Result codes of the SQL helpers. The shown methods return ExecSqlOK, ExecSqlError,
    ''' ExecSqlDuplicate and ExecSqlUnknow; none of them returns the band and mode variants.
    ''' </summary>
    Public Enum SqlState
        ExecSqlOK
        ExecSqlError
        ExecSqlDuplicate
        ExecSqlDuplicateOnOtherBand
        ExecSqlDuplicateOnSomeBandOtherMode
        ExecSqlDuplicateOnOtherBandMode
        ExecSqlUnknow
    End Enum
    ''' <summary>
    ''' Sets the paths of the log, manager and DXCC databases under the application's filesdatabase
    ''' folder. No connection is opened here.
    ''' </summary>
    Public Sub New()
        ObjConDBLog.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
        Application.StartupPath & "\filesdatabase\db_log.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
        ObjConManager.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
        Application.StartupPath & "\filesdatabase\manager.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
        ObjConDBDxcc.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
           Application.StartupPath & "\filesdatabase\dxcc.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
    End Sub
    ''' <summary>
    ''' Looks up parResourceCode in the resource set for MyLanguage, and a value outside the enum,
    ''' such as 7, falls to English. A missing key gives Nothing from ResourceManager.GetString,
    ''' while an exception leaves String.Empty.
    ''' </summary>
    Public Function GetResource(ByVal parResourceCode As String) As String

        GetResource = String.Empty
        Try
            Select Case MyLanguage
                Case Lingua.ITALIAN
                    GetResource = My.Resources.ResourceIT.ResourceManager.GetString(parResourceCode)
                Case Lingua.ENGLISH
                    GetResource = My.Resources.ResourceEN.ResourceManager.GetString(parResourceCode)
                Case Lingua.FRENCH
                    GetResource = My.Resources.ResourceFR.ResourceManager.GetString(parResourceCode)
                Case Lingua.GERMAN
                    GetResource = My.Resources.ResourceGE.ResourceManager.GetString(parResourceCode)
                Case Lingua.SPANISH
                    GetResource = My.Resources.ResourceSP.ResourceManager.GetString(parResourceCode)
                Case Else
                    GetResource = My.Resources.ResourceEN.ResourceManager.GetString(parResourceCode)
            End Select
        Catch ex As Exception

        End Try
    End Function
    Public Sub CloseDBLog()
        Try
            If ObjConDBLog.State = ConnectionState.Open Then
                ObjConDBLog.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hands back a reader through ParReader on the shared log connection, which stays open
    ''' afterwards, so the caller must close the reader. On failure ParReader is not assigned and
    ''' ExecSqlError is returned.
    ''' </summary>
    Public Function OpenReaderOnDataBase(ByVal ParSql As String, _
           ByRef ParReader As OleDbDataReader) As ClassBBloggerUpd.SqlState
        OpenReaderOnDataBase = SqlState.ExecSqlOK
        Try
            If OpenConnToDBLog() = ClassBBloggerUpd.SqlState.ExecSqlOK Then
                Using CmdReader As New OleDb.OleDbCommand(ParSql, ObjConDBLog)
                    ParReader = CmdReader.ExecuteReader()
                End Using
            Else
                OpenReaderOnDataBase = SqlState.ExecSqlError
            End If
        Catch ex As Exception
            OpenReaderOnDataBase = SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Opens the log connection only from the Closed state. An already open connection counts as
    ''' success, so callers can invoke this before every statement.
    ''' </summary>
    Public Function OpenConnToDBLog() As ClassBBloggerUpd.SqlState
        OpenConnToDBLog = SqlState.ExecSqlOK
        Try
            If ObjConDBLog.State = ConnectionState.Closed Then
                ObjConDBLog.Open()
            End If
        Catch ex As Exception
            OpenConnToDBLog = SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Requires OpenConnToDBAward to have opened ObjConDBAward first. Otherwise ExecuteReader
    ''' throws and ExecSqlError is returned.
    ''' </summary>
    Private Function OpenReaderOnDBAward(ByVal ParSql As String, _
           ByRef ParReader As OleDbDataReader) As ClassBBloggerUpd.SqlState
        Try
            Dim Risultato As SqlState = ClassBBloggerUpd.SqlState.ExecSqlUnknow
            Using CmdReader As New OleDb.OleDbCommand(ParSql, ObjConDBAward)
                ParReader = CmdReader.ExecuteReader()
                OpenReaderOnDBAward = SqlState.ExecSqlOK
            End Using
        Catch ex As Exception
            OpenReaderOnDBAward = SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Points the award connection at filesaward\&lt;DbName&gt;.mdb under the startup folder,
    ''' closing any award file still open first, so only one award file is open at a time. For
    ''' example, DbName "IOTA" opens IOTA.mdb.
    ''' </summary>
    Public Function OpenConnToDBAward(ByVal DbName As String) As ClassBBloggerUpd.SqlState
        OpenConnToDBAward = SqlState.ExecSqlOK
        Try
            Dim stringaConnessione As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
           Application.StartupPath & "\filesaward\" & DbName & ".mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"
            If ObjConDBAward.State = ConnectionState.Open Then
                ObjConDBAward.Close()
            End If
            ObjConDBAward.ConnectionString = stringaConnessione
            ObjConDBAward.Open()
        Catch ex As Exception
            OpenConnToDBAward = SqlState.ExecSqlError
        End Try

    End Function
    ''' <summary>
    ''' Opens the DXCC connection only when it is Closed, and reports a failed open as ExecSqlError.
    ''' </summary>
    Private Function OpenConnToDBDXCC() As ClassBBloggerUpd.SqlState
        OpenConnToDBDXCC = SqlState.ExecSqlOK
        Try
            If ObjConDBDxcc.State = ConnectionState.Closed Then
                ObjConDBDxcc.Open()
            End If
        Catch ex As Exception
            OpenConnToDBDXCC = SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Runs a statement with no result set on the log database, opening it if needed and leaving it
    ''' open afterwards.
    ''' </summary>
    Public Function ExecSqlOnDBLog(ByVal ParSql As String) As ClassBBloggerUpd.SqlState
        ExecSqlOnDBLog = SqlState.ExecSqlOK
        Try
            If OpenConnToDBLog() = ClassBBloggerUpd.SqlState.ExecSqlOK Then
                Using CmdInsert As New OleDb.OleDbCommand(ParSql, ObjConDBLog)
                    CmdInsert.ExecuteNonQuery()
                End Using
            Else
                ExecSqlOnDBLog = SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExecSqlOnDBLog = SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Counts the rows of the award table that matches dbName, and dbName also names the .mdb file
    ''' to open. The award connection is closed on every path, and any failure yields 0.
    ''' </summary>
    Public Function GetRecordCountAward(ByVal dbName As String) As Integer
        Try
            Dim Reader As OleDbDataReader = Nothing
            Dim Sql As String = ""

            ' An unlisted name, such as "MIA", leaves Sql empty, so the reader call fails and the
            ' function returns 0.
            Select Case dbName
                Case "ABBEYS"
                    Sql = "SELECT count(ID) as N FROM tabellaabbazie"
                Case "DCI"
                    Sql = "SELECT count(ID) as N FROM DCI"
                Case "IOTA"
                    Sql = "SELECT count(ID) as N FROM IOTA"
                Case "AWDDIRECTIONS"
                    Sql = "SELECT count(ID) as N FROM AWDDIR"
                    dbName = "AWDDIRECTIONS"
                Case "IOCA"
                    Sql = "SELECT count(ID) as N FROM IOCA"
            End Select

            If OpenConnToDBAward(dbName) = SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(Sql, Reader) = SqlState.ExecSqlOK Then
                    If Reader.HasRows Then
                        ' A COUNT query yields one row, so N is read once. For example, a table of
                        ' 1200 references returns 1200.
                        While Reader.Read
                            GetRecordCountAward = CType(Reader("N"), Integer)
                        End While
                    End If
                End If
                Reader = Nothing
            End If
        Catch ex As Exception

        End Try
        ObjConDBAward.Close()
    End Function
    ''' <summary>
    ''' Inserts or updates the MIA reference keyed by codice in MIA.mdb. If a row with that code
    ''' already holds the same dxcc, iota, awd, nome and notes, nothing is written and
    ''' ExecSqlDuplicate is returned. Otherwise the row is rewritten, or a new one inserted, and
    ''' ExecSqlOK is returned. ExecSqlUnknow remains when the database or reader cannot be opened or
    ''' an exception occurs.
    ''' </summary>
    Public Function WriteReferenceMia(ByVal Pr As IslandRef) As SqlState
        WriteReferenceMia = SqlState.ExecSqlUnknow
        Dim Reader As OleDbDataReader = Nothing
        Try
            Dim Sql As String = String.Empty
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                Sql = "SELECT * FROM mia WHERE codice=" & CTsql(Pr.MIA) & ""
                If OpenReaderOnDBAward(Sql, Reader) = SqlState.ExecSqlOK Then
                    If Reader.HasRows Then
                        While Reader.Read
                            ' Concatenating with an empty string turns DBNull fields into empty
                            ' text, so they compare equal to empty structure fields.
                            If (Reader("dxcc") & "" = Pr.DXCC) And (Reader("iota") & "" = Pr.IOTA) And (Reader("awd") & "" = Pr.LOCAL) And (Reader("nome") & "" = Pr.ISLAND_NAME) And (Reader("notes") & "" = Pr.COMMENT) Then
                                WriteReferenceMia = SqlState.ExecSqlDuplicate
                            Else
                                Sql = "UPDATE mia SET "
                                Sql &= "dxcc=" & CTsql(Pr.DXCC) & ","
                                Sql &= "iota=" & CTsql(Pr.IOTA) & ","
                                Sql &= "awd=" & CTsql(Pr.LOCAL) & ","
                                ' Question marks in the island name become apostrophes before
                                ' quoting.
                                Sql &= "nome=" & CTsql(Pr.ISLAND_NAME.Replace("?", "'")) & ","
                                Sql &= "notes=" & CTsql(Pr.COMMENT) & ""
                                Sql &= " where codice=" & CTsql(Pr.MIA) & ""
                                Using CommUpdate As New OleDb.OleDbCommand(Sql, ObjConDBAward)
                                    CommUpdate.ExecuteNonQuery()
                                    WriteReferenceMia = SqlState.ExecSqlOK
                                End Using
                            End If
                        End While
                    Else 'insert
                        Sql = "INSERT INTO mia ("
                        Sql &= "dxcc,codice,iota,awd,nome,notes"

                        Sql &= ") VALUES ("

                        Sql &= "" & CTsql(Pr.DXCC) & ","
                        Sql &= "" & CTsql(Pr.MIA) & ","
                        Sql &= "" & CTsql(Pr.IOTA) & ","
                        Sql &= "" & CTsql(Pr.LOCAL) & ","
                        Sql &= "" & CTsql(Pr.ISLAND_NAME) & ","
                        Sql &= "" & CTsql(Pr.COMMENT) & ")"
                        Using CmdInsert As New OleDb.OleDbCommand(Sql, ObjConDBAward)
                            CmdInsert.ExecuteNonQuery()
                            WriteReferenceMia = SqlState.ExecSqlOK
                        End Using
                    End If
                End If
                ' If an exception skips this close, the next OpenConnToDBAward call closes the
                ' connection before it reopens it.
                If ObjConDBAward.State = ConnectionState.Open Then
                    ObjConDBAward.Close()
                End If
            End If
        Catch ex As Exception
        End Try
        Reader = Nothing
    End Function
    ''' <summary>
    ''' Maps a MIA country name to a DXCC prefix by exact match; for example, "CRETE" gives "SV9".
    ''' Any unlisted name returns String.Empty.
    ''' </summary>
    Public Function CountryMiaToDxcc(ByVal ParCountry As String) As String
        CountryMiaToDxcc = String.Empty
        Try
            Select Case ParCountry
                Case "DODECANESE"
                    CountryMiaToDxcc = "SV5"
                Case "EGYPT"
                    CountryMiaToDxcc = "SU"
                Case "FRANCE"
                    CountryMiaToDxcc = "F"
                Case "GREECE"
                    CountryMiaToDxcc = "SV"
                Case "CEUTA & MELILLA"
                    CountryMiaToDxcc = "EA9"
                Case "BALEARIC IS."
                    CountryMiaToDxcc = "EA6"
                Case "ALGERIA"
                    CountryMiaToDxcc = "7X"
                Case "ALBANIA"
                    CountryMiaToDxcc = "ZA"
                Case "CORSICA"
                    CountryMiaToDxcc = "TK"
                Case "CRETE"
                    CountryMiaToDxcc = "SV9"
                Case "ITALY"
                    CountryMiaToDxcc = "I"
                Case "LEBANON"
                    CountryMiaToDxcc = "OD"
                Case "LIBYA"
                    CountryMiaToDxcc = "5A"
                Case "MALTA"
                    CountryMiaToDxcc = "9H"
                Case "SARDINIA"
                    CountryMiaToDxcc = "IS"
                Case "SERBIA & M."
                    CountryMiaToDxcc = "YU"
                Case "CYPRUS"
                    CountryMiaToDxcc = "5B4"
                Case "CROATIA"
                    CountryMiaToDxcc = "9A"
                Case "SPAIN"
                    CountryMiaToDxcc = "EA"
                Case "SYRIA"
                    CountryMiaToDxcc = "YK"
                Case "TUNISIA"
                    CountryMiaToDxcc = "3V"
                Case "TURKEY"
                    CountryMiaToDxcc = "TA"
                Case "ISRAEL"
                    CountryMiaToDxcc = "4X"
            End Select
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Walks every row of mymanagers in the log database and hands each one to CheckingManager,
    ''' which adds the row to the manager database when it is missing. Fields are trimmed before
    ''' use. One InfoManager is reused for every row, but because it is a structure passed ByVal,
    ''' each call gets its own copy.
    ''' </summary>
    Public Sub LoadPersonalManager()
        Try
            Dim myReader As OleDbDataReader = Nothing
            Dim Sql As String = ""
            Sql = "SELECT * FROM mymanagers"
            If OpenReaderOnDataBase(Sql, myReader) = SqlState.ExecSqlOK Then
                If myReader.HasRows Then
                    Dim InfoManagerRiga As New InfoManager
                    While myReader.Read
                        InfoManagerRiga.Manager = myReader("manag").ToString.Trim & ""
                        InfoManagerRiga.ManagerCall = myReader("call").ToString.Trim & ""
                        InfoManagerRiga.ManagerInfo = myReader("info").ToString.Trim & ""
                        InfoManagerRiga.ManagerYear = myReader("anno").ToString.Trim & ""
                        Me.CheckingManager(InfoManagerRiga)
                    End While
                End If
            End If
            If myReader IsNot Nothing Then myReader.Close()
            myReader = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks up the call/manager pair in managers. When the pair is absent, it inserts the row with
    ''' an empty info2 and then makes sure mymanagers holds it too. The manager connection is opened
    ''' on entry and closed at the end of the normal path.
    ''' </summary>
    Public Sub CheckingManager(ByVal ParManager As InfoManager)
        Try
            If ObjConManager.State = ConnectionState.Closed Then ObjConManager.Open()
            If ObjConManager.State = ConnectionState.Open Then
                Dim myReader As OleDbDataReader = Nothing
                Dim Sql As String = ""
                Sql = "select call,manag from managers where"
                Sql &= " call=" & CTsql(ParManager.ManagerCall) & " and"
                Sql &= " manag=" & CTsql(ParManager.Manager) & ""
                Using commRead As New OleDb.OleDbCommand(Sql, ObjConManager)
                    myReader = commRead.ExecuteReader
                End Using
                ' The insert and the follow-up call to CheckingPersonalManager happen only when
                ' the pair is new to managers.
                If myReader.HasRows = False Then
                    Sql = "INSERT INTO managers ("
                    Sql &= "call,"
                    Sql &= "manag,"
                    Sql &= "anno,"
                    Sql &= "info,"
                    Sql &= "info2"
                    Sql &= ") VALUES ("
                    Sql &= "" & CTsql(ParManager.ManagerCall) & ","
                    Sql &= "" & CTsql(ParManager.Manager) & ","
                    Sql &= "" & CTsql(ParManager.ManagerYear) & ","
                    Sql &= "" & CTsql(ParManager.ManagerInfo) & ","
                    Sql &= "" & CTsql("") & ")"
                    Using CmdInsert As New OleDb.OleDbCommand(Sql, ObjConManager)
                        CmdInsert.ExecuteNonQuery()
                    End Using

                    myReader = Nothing
                    Me.CheckingPersonalManager(ParManager)
                End If
                ObjConManager.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Inserts the call/manager pair into mymanagers of the log database when no row holds both
    ''' values. ExecSqlOnDBLog reuses the log connection that OpenReaderOnDataBase opened.
    ''' </summary>
    Public Sub CheckingPersonalManager(ByVal ParManager As InfoManager)
        Try
            Dim myReader As OleDbDataReader = Nothing
            Dim Sql As String = ""
            Sql = "select call,manag from mymanagers where"
            Sql &= " call=" & CTsql(ParManager.ManagerCall) & " and"
            Sql &= " manag=" & CTsql(ParManager.Manager) & ""
            If OpenReaderOnDataBase(Sql, myReader) = SqlState.ExecSqlOK Then
                If myReader.HasRows = False Then
                    Sql = "INSERT INTO mymanagers ("
                    Sql &= "call,"
                    Sql &= "manag,"
                    Sql &= "anno,"
                    Sql &= "info"
                    Sql &= ") VALUES ("
                    Sql &= "" & CTsql(ParManager.ManagerCall) & ","
                    Sql &= "" & CTsql(ParManager.Manager) & ","
                    Sql &= "" & CTsql(ParManager.ManagerYear) & ","
                    Sql &= "" & CTsql(ParManager.ManagerInfo) & ")"
                    ExecSqlOnDBLog(Sql)
                End If
            End If
            If myReader IsNot Nothing Then myReader.Close()
            myReader = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the whole text found at My.Settings.UpdateListUrl when ReteDisponibile reports True.
    ''' Otherwise, or on any download or read error, it returns an empty string.
    ''' </summary>
    Public Function DownloadInfo() As String
        DownloadInfo = ""
        Try
            If ReteDisponibile() Then
                Dim contenuto As System.IO.Stream = Nothing
                Dim lettore As System.IO.StreamReader = Nothing
                Dim risultato As String
                Dim urlaggiorna As String = My.Settings.UpdateListUrl
                Dim client As New System.Net.WebClient()
                Try
                    contenuto = client.OpenRead(urlaggiorna)
                    lettore = New System.IO.StreamReader(contenuto)
                    risultato = lettore.ReadToEnd()
                    contenuto.Close()
                    lettore.Close()
                    DownloadInfo = risultato
                Finally
                    If lettore IsNot Nothing Then lettore.Close()
                    If contenuto IsNot Nothing Then contenuto.Close()
                    client.Dispose()
                End Try
            End If
        Catch ex As Exception
        End Try
    End Function
End Class
