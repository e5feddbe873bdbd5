' Loads a station's stored settings from the OleDb database: a named log view from "viste", the
' operator record from "tabellauser" and the callsign list from PREFERRED. It also reports whether
' any operator exists and lists the views by id. GetMyVistaData reads the view row, puts the
' view's callsign into its VarUser record and passes that record by reference to GetMyDataOM, then
' copies the filled fields back onto the view. Each method opens a reader with
' OpenReaderOnDataBase and calls CloseDBLog when the open succeeds. Every exception is swallowed,
' so on failure callers get defaults: an empty VISTALOG, False or an empty Hashtable.
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports BBlogger.ModuleGlobal
Imports BBLSoundblaster
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Net.Pop3
Imports MailKit.Security
Imports MimeKit

Partial Public Class ClassBBlogger
    'modifica email 31102024

    'prelevo dati personali e configurazioni per la VISTA PASSATA
    Public Function GetMyVistaData(ParNameLog As String) As VISTALOG
        ' The result is created before the Try, so a failure at any later step still returns this
        ' object with whatever fields were set so far.
        GetMyVistaData = New VISTALOG
        Try
            Dim sqlstr As String
            sqlstr = "SELECT * FROM viste where logname=" & CTsql(ParNameLog) & ""
            Dim oSqlReader As System.Data.OleDb.OleDbDataReader = Nothing
            If OpenReaderOnDataBase(sqlstr, oSqlReader) = SqlState.ExecSqlOK Then
                If oSqlReader.HasRows Then
                    Dim ListaScore() As String = Nothing
                    ' If several rows share the log name, each row overwrites the same fields, so
                    ' the last row read wins.
                    While oSqlReader.Read

                        Try
                            ' awd_enum holds two semicolon-separated flags, and Val turns any
                            ' nonzero number into True: "1;0" gives Portable True and WithScore
                            ' False. A value with no semicolon, such as "1", splits into one
                            ' element, so both flags fall back to False.
                            ListaScore = NTV(oSqlReader.Item("awd_enum"), "").ToString.Split(";")
                            If ListaScore.Length > 1 Then
                                GetMyVistaData.Portable = Val(ListaScore(0)) <> 0
                                GetMyVistaData.WithScore = Val(ListaScore(1)) <> 0
                            Else
                                GetMyVistaData.Portable = False
                                GetMyVistaData.WithScore = False
                            End If
                            ListaScore = Nothing

                            ' columns is parsed the same way: "5;10" gives ScoreCalls 5 and
                            ' ScorePoints 10, and a single value sets both to 0.
                            ListaScore = NTV(oSqlReader.Item("columns"), "").ToString.Split(";")
                            If ListaScore.Length > 1 Then
                                GetMyVistaData.ScoreCalls = Val(ListaScore(0))
                                GetMyVistaData.ScorePoints = Val(ListaScore(1))
                            Else
                                GetMyVistaData.ScoreCalls = 0
                                GetMyVistaData.ScorePoints = 0
                            End If
                        Catch ex As Exception
                        End Try

                        'progetto selezionato è con numero di #gara
                        GetMyVistaData.AWD_REF = NTV(oSqlReader.Item("awd_ref"), "")
                        GetMyVistaData.LOGNAME = NTV(oSqlReader.Item("logname"), "")
                        GetMyVistaData.MYCALL = NTV(oSqlReader.Item("mycall"), "")
                        ' Val of an empty or non-numeric string is 0, so a missing tipolog becomes
                        ' log type 0.
                        GetMyVistaData.TIPOLOG = Val(NTV(oSqlReader.Item("tipolog"), ""))
                        ' L'ID viene utilizzato nella gestione delle CALL Compresse nel LIBERO
                        GetMyVistaData.ID = CInt(oSqlReader.Item("id"))
                        GetMyVistaData.EXPTYPE = NTV(oSqlReader.Item("EXPTYPE"), "")
                        GetMyVistaData.EXPCOMMENT = NTV(oSqlReader.Item("EXPCOMMENT"), "")
                        GetMyVistaData.FAVORITEBANDS = NTV(oSqlReader.Item("FAVORITEBANDS"), "")
                        GetMyVistaData.FAVORITEMODES = NTV(oSqlReader.Item("FAVORITEMODES"), "")
                        ' Each upload flag defaults to "N" when the column is null or empty;
                        ' otherwise the stored text is kept unchanged.
                        GetMyVistaData.UsaHrdlog = IIf(NTV(oSqlReader.Item("HRDLOG"), "") = "", "N", NTV(oSqlReader.Item("HRDLOG"), ""))
                        GetMyVistaData.UsaENZOLOG = IIf(NTV(oSqlReader.Item("ENZOLOG"), "") = "", "N", NTV(oSqlReader.Item("ENZOLOG"), ""))
                        GetMyVistaData.UsaCLUBLOG = IIf(NTV(oSqlReader.Item("CLUBLOG"), "") = "", "N", NTV(oSqlReader.Item("CLUBLOG"), ""))
                        GetMyVistaData.UsaEQSLLOG = IIf(NTV(oSqlReader.Item("EQSLLOG"), "") = "", "N", NTV(oSqlReader.Item("EQSLLOG"), ""))
                        Try
                            ' CustomModes is rebuilt for each row and skips empty entries, so
                            ' "FT8;;PSK;" yields FT8 and PSK.
                            GetMyVistaData.CustomModes = New ArrayList
                            ListaScore = NTV(oSqlReader.Item("CUSTOMMODES"), "").ToString.Split(";")
                            For i As Int16 = 0 To ListaScore.Length - 1
                                If ListaScore(i) <> "" Then
                                    GetMyVistaData.CustomModes.Add(ListaScore(i))
                                End If
                            Next

                        Catch ex As Exception
                        End Try
                    End While
                    oSqlReader = Nothing

                    'recupero gli altri dati
                    GetMyVistaData.VarUser.MYCALL = GetMyVistaData.MYCALL
                    ' If no operator row matches, VarUser.MYCALL comes back empty and the other
                    ' VarUser fields keep their earlier values, which are then copied below.
                    GetMyDataOM(GetMyVistaData.VarUser)
                    GetMyVistaData.LOCATOR = GetMyVistaData.VarUser.LOCATOR
                    GetMyVistaData.MYNAME = GetMyVistaData.VarUser.MYNAME
                    GetMyVistaData.MYQTH = GetMyVistaData.VarUser.CITY
                    GetMyVistaData.EQSLUSER = GetMyVistaData.VarUser.EQSLUSER
                    GetMyVistaData.EQSLPSW = GetMyVistaData.VarUser.EQSLPSW
                    GetMyVistaData.EqslQTHNickname = GetMyVistaData.VarUser.EqslQTHNickname
                    GetMyVistaData.LOTWPSW = GetMyVistaData.VarUser.LOTWPSW
                    GetMyVistaData.LOTWUSER = GetMyVistaData.VarUser.LOTWUSER
                    GetMyVistaData.RADIO = GetMyVistaData.VarUser.RADIO
                    GetMyVistaData.ANTENNA = GetMyVistaData.VarUser.ANTENNA
                    GetMyVistaData.WAC = GetMyVistaData.VarUser.WAC
                    GetMyVistaData.CodeHRDNet = GetMyVistaData.VarUser.CodeHRDNet
                    GetMyVistaData.ENZOPSW = GetMyVistaData.VarUser.ENZO_PW
                    GetMyVistaData.ENZOUSER = GetMyVistaData.VarUser.ENZO_USER
                    GetMyVistaData.MyEMAIL_Address = GetMyVistaData.VarUser.EMAIL
                    GetMyVistaData.MyEMAIL_PW = GetMyVistaData.VarUser.EMAIL_PW
                    GetMyVistaData.MyEMAIL_SMTP = GetMyVistaData.VarUser.EMAIL_SMTP
                    GetMyVistaData.ClubLogMail = GetMyVistaData.VarUser.CLUBLOG_MAIL
                    GetMyVistaData.ClubLogPSW = GetMyVistaData.VarUser.CLUBLOG_PSW
                    GetMyVistaData.TQSL_PW = GetMyVistaData.VarUser.TQSL_PW
                    GetMyVistaData.TQSL_STATION = GetMyVistaData.VarUser.TQSL_STATION
                    GetMyVistaData.DXCC_CODE = GetMyVistaData.VarUser.DXCC_CODE
                End If
                ' Reached only when the reader opened; GetMyDataOM has already called CloseDBLog
                ' once by this point.
                CloseDBLog()
            End If
        Catch ex As Exception
        End Try
    End Function

    'prelevo dati espansi dell'utente
    Public Sub GetMyDataOM(ByRef ParOM As OM)
        Try
            Dim MaxPort As Integer
            Dim sqlstr As String
            Dim oSqlReader As System.Data.OleDb.OleDbDataReader = Nothing
            ' The query text is built from MYCALL before the next line clears it.
            sqlstr = "SELECT * FROM tabellauser where mycall=" & CTsql(ParOM.MYCALL) & ""
            ' MYCALL is cleared so that an unmatched callsign leaves it empty. Callers can test
            ' that to tell that no operator record was found.
            ParOM.MYCALL = ""
            If OpenReaderOnDataBase(sqlstr, oSqlReader) = SqlState.ExecSqlOK Then
                If oSqlReader.HasRows Then
                    Dim max As String
                    While oSqlReader.Read
                        ParOM.ADDRESS = NTV(oSqlReader.Item("ADDRESS"), "")
                        ParOM.CITY = NTV(oSqlReader.Item("CITY"), "")
                        ParOM.EMAIL = NTV(oSqlReader.Item("EMAIL"), "")
                        ParOM.EMAIL_PW = NTV(oSqlReader.Item("EMAIL_PW"), "")
                        ParOM.EMAIL_SMTP = NTV(oSqlReader.Item("EMAIL_SMTP"), "")
                        ' ID and TYPEOM are read without NTV, so a null in either throws and ends
                        ' the fill through the outer handler.
                        ParOM.ID = CInt(oSqlReader.Item("ID"))
                        ParOM.LOCATOR = NTV(oSqlReader.Item("LOCATOR"), "")
                        ParOM.MYCALL = NTV(oSqlReader.Item("MYCALL"), "")
                        ParOM.MYNAME = NTV(oSqlReader.Item("MYNAME"), "")
                        ParOM.MYSURNAME = NTV(oSqlReader.Item("MYSURNAME"), "")
                        ParOM.STATE = NTV(oSqlReader.Item("STATE"), "")
                        ParOM.TYPEOM = oSqlReader.Item("TYPEOM")
                        ParOM.MYZIP = NTV(oSqlReader.Item("ZIPCODE"), "")
                        ParOM.EQSLUSER = NTV(oSqlReader.Item("eqsluser"), "")
                        ParOM.EQSLPSW = NTV(oSqlReader.Item("eqslpsw"), "")
                        ParOM.LOTWUSER = NTV(oSqlReader.Item("lotwuser"), "")
                        ParOM.LOTWPSW = NTV(oSqlReader.Item("lotwpsw"), "")
                        ParOM.RADIO = NTV(oSqlReader.Item("radio"), "")
                        ParOM.ANTENNA = NTV(oSqlReader.Item("antenna"), "")
                        ParOM.CodeHRDNet = NTV(oSqlReader.Item("CodeHRDNet"), "")
                        ParOM.ENZO_PW = NTV(oSqlReader.Item("ENZOPSW"), "")
                        ParOM.ENZO_USER = NTV(oSqlReader.Item("ENZOUSER"), "")
                        ParOM.CLUBLOG_MAIL = NTV(oSqlReader.Item("clublogmail"), "")
                        ParOM.CLUBLOG_PSW = NTV(oSqlReader.Item("clublogpsw"), "")
                        ParOM.TQSL_PW = NTV(oSqlReader.Item("TQSLPW"), "")
                        ParOM.TQSL_STATION = NTV(oSqlReader.Item("TQSLSTATION"), "")
                        ParOM.HAMQTH_PSW = NTV(oSqlReader.Item("HAMQTHPSW"), "")
                        ParOM.HAMQTH_USER = NTV(oSqlReader.Item("HAMQTHUSER"), "")
                        ParOM.EqslQTHNickname = NTV(oSqlReader.Item("EQSLNickName"), "") ' Modifica ADDED SETTING QTH NICKNAME

                        ' EMAIL_USERNAME falls back to the EMAIL value already read when the
                        ' column is null or only whitespace.
                        max = NTV(oSqlReader.Item("EMAIL_USERNAME"), ParOM.EMAIL)
                        If String.IsNullOrWhiteSpace(max) Then max = ParOM.EMAIL
                        ParOM.EMAIL_USERNAME = max

                        'PORTA
                        max = NTV(oSqlReader.Item("EMAIL_PORT"), "587")
                        ' A failed TryParse leaves MaxPort at 0, and the next line replaces any
                        ' value below 1 with 587. For example, "abc" or "0" gives 587, while "465"
                        ' is kept.
                        Integer.TryParse(max, MaxPort)
                        If MaxPort < 1 Then MaxPort = 587
                        ParOM.EMAIL_PORT = MaxPort

                        ' A null or blank encryption setting becomes "SSL".
                        max = NTV(oSqlReader.Item("EMAIL_SSL"), "SSL")
                        If String.IsNullOrWhiteSpace(max) Then max = "SSL"
                        ParOM.EMAIL_SSL = max

                        ' Called only after all the fields above are assigned, so the DXCC lookup
                        ' sees the complete record.
                        Call ObjDxcc.GetDxccCodeOnCountryName(ParOM)

                        ' The friends list is rebuilt for each user row. Its query has no callsign
                        ' filter, so every operator gets the same distinct PREFERRED callsigns in
                        ' ascending order.
                        ParOM.ListOfMyFriends = New AutoCompleteStringCollection
                        Dim SqlComm As String = ""
                        SqlComm = "select distinct callsign from PREFERRED order by callsign asc"
                        Dim TbSql As System.Data.OleDb.OleDbDataReader = Nothing
                        ' This second reader is opened while oSqlReader is still being read, and
                        ' it is closed before the outer loop moves on.
                        If OpenReaderOnDataBase(SqlComm, TbSql) = SqlState.ExecSqlOK Then
                            If TbSql.HasRows Then
                                While TbSql.Read
                                    ' CStr of a null callsign throws, and the outer handler then
                                    ' abandons the rest of the fill.
                                    ParOM.ListOfMyFriends.AddRange(New String() {CStr(TbSql("callsign"))})
                                End While
                            End If
                            TbSql.Close()
                            TbSql = Nothing
                        End If

                    End While
                    oSqlReader.Close()
                    oSqlReader = Nothing
                End If
            End If
            ' Called whether or not the open succeeded, after both readers have been closed.
            Call CloseDBLog()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when tabellauser holds at least one row; an open failure or an exception leaves
    ''' it False.
    ''' </summary>
    Public Function CheckOM() As Boolean
        CheckOM = False
        Try
            Dim sqlstr As String
            Dim oSqlReader As OleDbDataReader = Nothing
            ' Only row existence matters here, so a single column is selected.
            sqlstr = "SELECT mycall FROM tabellauser"
            If OpenReaderOnDataBase(sqlstr, oSqlReader) = SqlState.ExecSqlOK Then
                'almeno un record presente
                CheckOM = oSqlReader.HasRows
            End If
            ' HasRows has already been read into the result before the connection is closed.
            Call CloseDBLog()
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Maps each view id to its log name. Hashtable enumeration does not keep insertion order, so
    ''' the ORDER BY on logname does not carry through to callers.
    ''' </summary>
    Public Function GetAllLogName() As Hashtable
        GetAllLogName = New Hashtable
        Try
            Dim oSqlReader As OleDbDataReader = Nothing
            Dim sqlstr As String = String.Empty
            sqlstr = "SELECT id,logname FROM viste order by logname ASC"
            If OpenReaderOnDataBase(sqlstr, oSqlReader) = SqlState.ExecSqlOK Then
                If oSqlReader.HasRows Then
                    While oSqlReader.Read
                        ' A repeated id keeps the first log name read. Keys are the raw column
                        ' objects, so lookups must use the same boxed type.
                        If Not GetAllLogName.ContainsKey(oSqlReader.Item("ID")) Then
                            GetAllLogName.Add(oSqlReader.Item("ID"), oSqlReader.Item("logname"))
                        End If
                    End While
                End If
            End If
            ' Called even when the open failed; on any failure the method returns the empty or
            ' partly filled Hashtable.
            Call CloseDBLog()
        Catch ex As Exception
        End Try
    End Function

End Class
