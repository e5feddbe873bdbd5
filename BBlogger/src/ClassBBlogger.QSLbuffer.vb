' Keeps QSL card records for the log database. It writes eQSL and LoTW sent flags into the eqsl
' table by QSO id, fills the qslbuffer staging table with QSOs still to be confirmed, and reads
' buffer, log and SWL confirmation data back as DataTables. All methods share the ObjConDBLog
' connection: OpenConnToDBLog or OpenReaderOnDataBase opens it, and CloseDBLog closes it.
' VistaLogOM.TIPOLOG switches the column sets and filters used for SWL logs. Log names arrive as
' one pipe-separated string that becomes an OR chain of logname conditions. Each method catches
' its own exceptions and reports through its return value or leaves its output alone.
Imports System.Data.OleDb
Imports JRO
Imports ADODB
Imports System.Net.Mail
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Net.Pop3
Imports MailKit.Net.Smtp
Imports MailKit.Search
Imports MimeKit
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports BBlogger.GenericHambandModeAdif
Imports System.Net.Sockets
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports System.Windows.Controls

Partial Public Class ClassBBlogger
    '********************************************
    '*****   SEZIONE PER GESTIONE QSL/EQSL/LOTW   *****
    '********************************************
    Public Function UpdateEqslLotwSentChange(ParId As Integer, ParEqslS As String, ParLotw As String) As SqlState
        ' Upserts one eqsl row keyed by eid=ParId: the existence probe chooses UPDATE or INSERT,
        ' and only one flag is written. A non-empty ParEqslS sets eqsls; otherwise ParLotw goes to
        ' lotwqsls, even when it is empty. Example: ParId=12, ParEqslS="Y" with an existing row
        ' gives UPDATE eqsl SET eqsls='Y' where eid=12.
        Dim ObjReader As OleDbDataReader = Nothing
        Dim StrSql As String
        Dim ExecState As SqlState = SqlState.ExecSqlOK

        Try
            ' Only whether a row exists matters; the selected idc value is never read.
            StrSql = "SELECT idc FROM eqsl WHERE eid=" & ParId
            ' If OpenReaderOnDataBase does not report ExecSqlOK, nothing is written and ExecState
            ' keeps its starting value ExecSqlOK.
            If OpenReaderOnDataBase(StrSql, ObjReader) = SqlState.ExecSqlOK Then
                If ObjReader.HasRows Then
                    If ParEqslS <> "" Then
                        ' Single quotes are doubled so a value such as O'K stays inside the SQL
                        ' literal as O''K.
                        StrSql = "UPDATE eqsl SET eqsls='" & Replace(ParEqslS, "'", "''") & "' where eid=" & ParId & ""
                    Else
                        StrSql = "UPDATE eqsl SET lotwqsls='" & Replace(ParLotw, "'", "''") & "' where eid=" & ParId & ""
                    End If
                Else
                    If ParEqslS <> "" Then
                        StrSql = "INSERT INTO eqsl (eid,eqsls) values (" & ParId & ",'" & Replace(ParEqslS, "'", "''") & "')"
                    Else
                        StrSql = "INSERT INTO eqsl (eid,lotwqsls) values (" & ParId & ",'" & Replace(ParLotw, "'", "''") & "')"
                    End If
                End If
                ExecState = ExecSqlOnDBLog(StrSql)
                CloseDBLog()
            End If
        Catch ex As Exception
            ' Any exception collapses to ExecSqlError; the caller gets no detail about the cause.
            ExecState = SqlState.ExecSqlError
        End Try
        Return ExecState
    End Function
    ''' <summary>
    ''' Loads qslbuffer rows for the pipe-separated log names into ParBufferTable, grouped by BURO
    ''' in descending order. ParQslr switches between received rows (QSLr Y or D) and rows waiting
    ''' to be sent (QSLs='Y'). A ParCountry of "--FilterNone--" or empty skips the country filter.
    ''' QslDestination OM keeps rows with an empty SWL, SWL keeps rows with a non-empty SWL, and
    ''' other values add no SWL condition. ParBufferTable is unchanged if the connection does not
    ''' open or an exception is raised.
    ''' </summary>
    Public Sub GetDataForQSLbuffer(ParLogname As String,
                                   ParCountry As String,
                                   QslDestination As TipoOM,
                                   ByRef ParBufferTable As DataTable, ParQslr As Boolean)
        Try
            ' RemoveEmptyEntries drops blank segments, so "A||B|" yields the two names A and B.
            Dim ArrLognames() As String = ParLogname.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries)

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Dim SqlBufferSelect As String
                SqlBufferSelect = "SELECT "
                SqlBufferSelect += "IDQSO,"
                SqlBufferSelect += "MYCALL,"
                SqlBufferSelect += "QSLprinted,"
                ' For SWL logs CALLSIGN and SWL come back aliased as CALL_HRD and CALL_QSO, so
                ' code reading this table must expect those names instead of CALLSIGN.
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    SqlBufferSelect += "CALLSIGN AS CALL_HRD,"
                    SqlBufferSelect += "SWL AS CALL_QSO,"
                Else
                    SqlBufferSelect += "CALLSIGN,"
                End If
                SqlBufferSelect += "DATAUTC,"
                SqlBufferSelect += "MODO,"
                SqlBufferSelect += "BANDA,"
                SqlBufferSelect += "COUNTRY,"
                SqlBufferSelect += "BURO,"
                SqlBufferSelect += "RST_2X as RST,"
                SqlBufferSelect += "QSL_MANAGER,"
                SqlBufferSelect += "QSLs,"
                SqlBufferSelect += "QSLr,"
                SqlBufferSelect += "EQSLs,"
                SqlBufferSelect += "LOTWs,"
                SqlBufferSelect += "COMMENT,"
                SqlBufferSelect += "LOCATOR,"
                ' OPERATOR and SWL are selected only for the OM, SWL and CLUB_STATION
                ' destinations.
                Select Case QslDestination
                    Case TipoOM.OM, TipoOM.SWL, TipoOM.CLUB_STATION
                        SqlBufferSelect += "OPERATOR,SWL"
                End Select
                SqlBufferSelect += " from qslbuffer where ("
                ' Each name adds " logname=<value> OR". The next statement cuts the last two
                ' characters, the trailing OR, and closes the parenthesis. Example: "IK0|IK1"
                ' gives (logname=IK0 OR logname=IK1) with the values formatted by CTsql.
                For NumEl = 0 To ArrLognames.Length - 1
                    SqlBufferSelect = SqlBufferSelect & " logname=" & CTsql(ArrLognames(NumEl)) & " OR"
                Next
                SqlBufferSelect = SqlBufferSelect.Substring(0, SqlBufferSelect.Length - 2).Trim & ")"

                If ParCountry <> "--FilterNone--" And ParCountry <> "" Then
                    SqlBufferSelect += " and country=" & CTsql(ParCountry)
                End If
                If ParQslr Then
                    ' QSLr values Y and D both qualify here, while the other branch looks only at
                    ' QSLs.
                    SqlBufferSelect += " and qslr IN ('Y','D')"
                Else
                    SqlBufferSelect += " and qsls='Y'"
                End If
                Select Case QslDestination
                    Case TipoOM.OM
                        SqlBufferSelect += " and swl=''"
                    Case TipoOM.SWL
                        SqlBufferSelect += " and swl <>''"
                End Select
                ' Descending BURO order keeps rows of the same bureau next to each other.
                SqlBufferSelect += " ORDER BY BURO DESC"
                ' The adapter uses ObjConDBLog, which OpenConnToDBLog opened above.
                Dim BufferDataAdapter = New OleDbDataAdapter(SqlBufferSelect, ObjConDBLog)
                Dim bufferDataSet As New DataSet()
                BufferDataAdapter.Fill(bufferDataSet)
                If bufferDataSet.Tables(0) IsNot Nothing Then
                    ' The caller's variable ends up referring to the DataSet's filled table
                    ' itself, not to a copy.
                    ParBufferTable = New DataTable
                    ParBufferTable = bufferDataSet.Tables(0)
                End If
                BufferDataAdapter.Dispose()
            End If
            CloseDBLog()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns mylog rows, with their eqsl flags joined through eqsl.eid=mylog.id, that match the
    ''' WHERE fragment ParQsl and any of the pipe-separated log names, newest DATAUTC first. ParQsl
    ''' is inserted verbatim, so it must be a valid condition on these tables. Returns an empty
    ''' table if the connection does not open and Nothing on an exception.
    ''' </summary>
    Public Function GetQslStatus(ByVal ParQsl As String, ParLogname As String) As DataTable
        Dim Dtb As New DataTable
        Try
            Dim ArrLognames() As String = ParLogname.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim SqlBufferSelect As String = ""

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                SqlBufferSelect = "SELECT ID,"
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    SqlBufferSelect += "CALLSIGN AS CALL_HRD,"
                    SqlBufferSelect += "CALLSIGN2 AS WKD,"
                Else
                    SqlBufferSelect += "CALLSIGN,"
                End If
                ' The same DATAUTC value appears in two columns, data1 and data2. The bracketed
                ' aliases below let the column names contain spaces.
                SqlBufferSelect += "datautc as data1,"
                SqlBufferSelect += "datautc as data2,"
                SqlBufferSelect += "DXCC AS COUNTRY,"
                SqlBufferSelect += "MODO,"
                SqlBufferSelect += "BANDA,"
                SqlBufferSelect += "QSL_MANAGER,"
                SqlBufferSelect += "QSLs,"
                SqlBufferSelect += "dateQSLs as [Date QSLs],"
                SqlBufferSelect += "QSLr,"
                SqlBufferSelect += "dateQSLr as [Date QSLr],"
                SqlBufferSelect += "eQSLs,"
                SqlBufferSelect += "eQSLr,"
                SqlBufferSelect += "LoTwQSLs,"
                SqlBufferSelect += "LoTwQSLr,"
                SqlBufferSelect += "QSLsByEmail,"
                SqlBufferSelect += "COMMENT"
                ' The LEFT JOIN keeps QSOs that have no eqsl row; their eQSL and LoTW columns come
                ' back as NULL.
                SqlBufferSelect += " from mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id where " & ParQsl & " AND ("

                For NumEl = 0 To ArrLognames.Length - 1
                    SqlBufferSelect = SqlBufferSelect & " logname=" & CTsql(ArrLognames(NumEl)) & " OR"
                Next
                SqlBufferSelect = SqlBufferSelect.Substring(0, SqlBufferSelect.Length - 2).Trim & ")"

                SqlBufferSelect += " ORDER BY DATAUTC DESC"
                Dim BufferDataAdapter = New OleDbDataAdapter(SqlBufferSelect, ObjConDBLog)
                Dim bufferDataSet As New DataSet()
                BufferDataAdapter.Fill(bufferDataSet)
                If bufferDataSet.Tables(0) IsNot Nothing Then
                    Dtb = bufferDataSet.Tables(0)
                End If
                BufferDataAdapter.Dispose()
            End If
        Catch ex As Exception
            Dtb = Nothing
        End Try
        Return Dtb
    End Function
    ''' <summary>
    ''' Works like GetQslStatus but returns only the eQSL columns. The log name condition is added
    ''' only when ParLogname is non-empty, so the default "" returns matching rows from every log.
    ''' Returns Nothing on an exception.
    ''' </summary>
    Public Function GetEQslStatus(ParQsl As String, Optional ParLogname As String = "") As DataTable
        Dim Dtb As New DataTable
        Try
            Dim ArrLognames() As String = ParLogname.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim SqlBufferSelect As String = ""

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                SqlBufferSelect = "SELECT ID,"
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    SqlBufferSelect += "CALLSIGN AS CALL_HRD,"
                    SqlBufferSelect += "CALLSIGN2 AS WKD,"
                Else
                    SqlBufferSelect += "CALLSIGN,"
                End If
                SqlBufferSelect += "DATAUTC,"
                SqlBufferSelect += "DXCC,"
                SqlBufferSelect += "MODO,"
                SqlBufferSelect += "BANDA,"
                SqlBufferSelect += "QSL_MANAGER,"
                SqlBufferSelect += "EQSLs,"
                SqlBufferSelect += "EQSLr,"
                SqlBufferSelect += "COMMENT"
                SqlBufferSelect += " from mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE " & ParQsl
            End If
            ' An empty ParLogname splits into no names, and this whole AND block is skipped.
            If ParLogname <> "" Then
                SqlBufferSelect += " AND ("
                For NumEl = 0 To ArrLognames.Length - 1
                    SqlBufferSelect = SqlBufferSelect & " logname=" & CTsql(ArrLognames(NumEl)) & " OR"
                Next
                SqlBufferSelect = SqlBufferSelect.Substring(0, SqlBufferSelect.Length - 2).Trim & ")"
            End If
            SqlBufferSelect += " ORDER BY DATAUTC DESC"
            Dim BufferDataAdapter = New OleDbDataAdapter(SqlBufferSelect, ObjConDBLog)
            Dim bufferDataSet As New DataSet()
            BufferDataAdapter.Fill(bufferDataSet)
            If bufferDataSet.Tables(0) IsNot Nothing Then
                Dtb = bufferDataSet.Tables(0)
            End If
            BufferDataAdapter.Dispose()
        Catch ex As Exception
            Dtb = Nothing
        End Try
        Return Dtb
    End Function
    ''' <summary>
    ''' Counts QSOs of the current log (VistaLogOM.LOGNAME) whose eqsl row has lotwqslr='Y'. QSOs
    ''' without an eqsl row drop out because the joined column is NULL. Returns 0 if an exception is
    ''' raised.
    ''' </summary>
    Public Function GetLOTWQslStatus() As Integer
        Dim NumLotw As Integer = 0
        Try
            Dim SqlBufferSelect As String = ""
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                SqlBufferSelect = "SELECT ID from mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE eqsl.lotwqslr='Y'"
                ' This method filters on the single current log name, not on a passed
                ' pipe-separated list.
                SqlBufferSelect += " and mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " "
            End If

            Dim BufferDataAdapter = New OleDbDataAdapter(SqlBufferSelect, ObjConDBLog)
            Dim bufferDataSet As New DataSet()
            Dim LoTwTab As New DataTable
            BufferDataAdapter.Fill(bufferDataSet)
            If bufferDataSet.Tables(0) IsNot Nothing Then
                LoTwTab = bufferDataSet.Tables(0)
                ' The count is the number of rows loaded, so every matching ID is transferred to
                ' get it.
                NumLotw = LoTwTab.Rows.Count
            End If
            BufferDataAdapter.Dispose()
            LoTwTab.Dispose()
        Catch ex As Exception
        End Try
        Return NumLotw
    End Function
    ''' <summary>
    ''' Builds the SWL confirmation table from cfm_swl rows that have a SWL callsign, read in
    ''' SWL_CALLSIGN order. Only rows whose IDQSO passes SwlIsInLog for ParLogName are kept. They
    ''' are copied into a new typed table whose columns start with IDQSO and end with SWLID. If no
    ''' cfm_swl row qualifies, the result has no columns; on an exception it is Nothing.
    ''' </summary>
    Public Function GetDataTableQslswl(ParLogName As String) As DataTable
        Dim Dtb As New DataTable
        Try
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Dim SqlBufferSelect As String = ""
                Dim Dtb0 As New DataTable
                Dim ObjReader As OleDbDataReader = Nothing
                Dim MyId As Integer = 0
                SqlBufferSelect = "SELECT SWLID,SWL_CALLSIGN,CALLHEARD,"
                SqlBufferSelect += "DATEQSO,QSLs,DATECFM,COMMENT,IDQSO"
                SqlBufferSelect += " from cfm_swl where SWL_CALLSIGN <> '' order by SWL_CALLSIGN ASC"

                Using ObjCom As New OleDbCommand(SqlBufferSelect, ObjConDBLog)
                    ObjReader = ObjCom.ExecuteReader()
                End Using

                If ObjReader.HasRows Then
                    ' Load reads every row into Dtb0 at once, and the loop below works on that
                    ' in-memory copy.
                    Dtb0.Load(ObjReader)
                    ' The order in which columns are added here sets the output column order,
                    ' independent of the SELECT order.
                    Dtb.Columns.Add("IDQSO", GetType(Integer))
                    Dtb.Columns.Add("SWL_CALLSIGN", GetType(String))
                    Dtb.Columns.Add("CALLHEARD", GetType(String))
                    Dtb.Columns.Add("DATEQSO", GetType(DateTime))
                    Dtb.Columns.Add("QSLs", GetType(String))
                    Dtb.Columns.Add("DATECFM", GetType(DateTime))
                    Dtb.Columns.Add("COMMENT", GetType(String))
                    Dtb.Columns.Add("SWLID", GetType(Integer))
                    Dim rowCfm As DataRow

                    For Each row0 As DataRow In Dtb0.Rows
                        ' A failure on one row skips only that row; the loop goes on with the next
                        ' one.
                        Try
                            MyId = NTV(row0("IDQSO"), 0)
                            If SwlIsInLog(MyId, ParLogName) Then
                                rowCfm = Dtb.NewRow()
                                rowCfm("IDQSO") = MyId
                                rowCfm("SWL_CALLSIGN") = NTV(row0("SWL_CALLSIGN"), "")
                                rowCfm("CALLHEARD") = NTV(row0("CALLHEARD"), "")
                                rowCfm("DATEQSO") = NTV(row0("DATEQSO"), #1/1/1900#)
                                rowCfm("QSLs") = NTV(row0("QSLs"), "N")
                                ' DATECFM is copied only when it is later than 1/1/1948.
                                ' Otherwise, including the 1/1/1900 value given to NTV, the cell
                                ' stays DBNull and shows no date.
                                If NTV(row0("DATECFM"), #1/1/1900#) > #1/1/1948# Then
                                    rowCfm("DATECFM") = NTV(row0("DATECFM"), #1/1/1900#)
                                End If
                                rowCfm("COMMENT") = NTV(row0("COMMENT"), "")
                                rowCfm("SWLID") = NTV(row0("SWLID"), 0)
                                Dtb.Rows.Add(rowCfm)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                    ' Captions change only header text; the column names stay the same for code
                    ' that reads the table. The brackets in "[SWL CALLSIGN]" are part of the
                    ' caption.
                    Dtb.Columns("SWL_CALLSIGN").Caption = "[SWL CALLSIGN]"
                    Dtb.Columns("CALLHEARD").Caption = "QSO CALLSIGN"
                    Dtb.Columns("DATEQSO").Caption = "QSO DATE"
                    Dtb.Columns("DATECFM").Caption = "CFM DATE"
                End If
                Dtb.Dispose()
            End If
        Catch ex As Exception
            Dtb = Nothing
        End Try
        Return Dtb
    End Function
    ''' <summary>
    ''' Rebuilds qslbuffer from unsent QSOs (mylog.qsls='N') in the pipe-separated logs. It first
    ''' deletes buffer rows whose qsls is not 'P', then inserts one row per QSO, oldest first,
    ''' reading at most 25000 QSOs. Returns True when the whole pass ends without an exception, and
    ''' False otherwise.
    ''' </summary>
    Public Function ExchangeDataForQSLbuffer(ParLogname As String, WithQslrFilter As Boolean) As Boolean
        Dim BCOK As Boolean = False
        Try
            Dim SqlBufferInsert As String = String.Empty
            Dim MyModo As String = String.Empty
            Dim MyComm As String = String.Empty
            Dim MyBuro As String = String.Empty
            Dim MyClubBuro As String = String.Empty
            Dim UseBuro As Boolean = False
            Dim CustomBuro As String = String.Empty
            Dim ArrLognames() As String = ParLogname.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries)

            ' Rows marked 'P' survive every rebuild. In a non-SWL log, rows with a non-empty SWL
            ' are also kept, for example rows that WriteIntoQSLbuffer wrote for an SWL destination
            ' with a QSL manager.
            If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                SqlBufferInsert = "DELETE * from qslbuffer where qsls <> 'P'"
            Else
                SqlBufferInsert = "DELETE * from qslbuffer where qsls <> 'P' and swl=''"
            End If
            ExecSqlOnDBLog(SqlBufferInsert)

            ' When WithQslrFilter is False, the user sets extra conditions in FormFilter with only
            ' its buffer tab left. VarBuffer comes back either as SQL text for the WHERE clause or
            ' as a "BURO=" marker used per row below. When WithQslrFilter is True no dialog is
            ' shown, CustomBuro stays empty and every selected QSO is inserted.
            If WithQslrFilter = False Then
                Dim FrmFl As New FormFilter
                FrmFl.Text = ParLogname
                FrmFl.VarBuffer = ParLogname
                FrmFl.TabControl1.TabPages.Remove(FrmFl.TabLogLog)
                FrmFl.TabControl1.TabPages.Remove(FrmFl.TabFilter)
                FrmFl.ShowDialog()
                CustomBuro = FrmFl.VarBuffer
                FrmFl.Dispose()
            End If

            SqlBufferInsert = "SELECT top 25000 "
            SqlBufferInsert += "mylog.ID,mylog.MYCALL,mylog.CALLSIGN,mylog.LOGNAME,mylog.DATAUTC,"
            SqlBufferInsert += "mylog.PROP, mylog.BANDA, mylog.RSTs, mylog.COMMENT,mylog.locator,"
            SqlBufferInsert += "mylog.QSL_MANAGER,mylog.CALLSIGN2,mylog.QSLr,eqsl.eqsls,"
            SqlBufferInsert += "eqsl.lotwqsls,mylog.nameom,mylog.dxcc,mylog.MODO,mylog.SATNAME,mylog.SATMODE"
            SqlBufferInsert += " from mylog left join eqsl on eqsl.eid=mylog.id where mylog.qsls='N' AND ("
            For NumEl = 0 To ArrLognames.Length - 1
                SqlBufferInsert = SqlBufferInsert & " mylog.logname=" & CTsql(ArrLognames(NumEl)) & " OR"
            Next
            SqlBufferInsert = SqlBufferInsert.Substring(0, SqlBufferInsert.Length - 2).Trim & " )"
            ' Only text without "BURO" is appended to the SQL. A "BURO=" value filters rows by
            ' their computed bureau instead, and an empty value adds nothing.
            If CustomBuro.Contains("BURO") = False Then
                SqlBufferInsert += CustomBuro
            End If
            SqlBufferInsert += " order by mylog.DATAUTC asc"
            Dim ObjReader As OleDbDataReader = Nothing
            If OpenReaderOnDataBase(SqlBufferInsert, ObjReader) = SqlState.ExecSqlOK Then
                If ObjReader.HasRows Then
                    While ObjReader.Read
                        ' DoEvents lets the UI process messages between inserts during a long
                        ' pass.
                        Application.DoEvents()
                        MyModo = NTV(ObjReader("MODO"), "")
                        ' Satellite QSOs get the comment "VIA <SATNAME>/<SATMODE> - <COMMENT>",
                        ' and the result is cut to 50 characters. Example: SATNAME AO-91, SATMODE
                        ' U/V and comment "tnx" give "VIA AO-91/U/V - tnx".
                        If NTV(ObjReader("SATNAME"), "") <> "" Then
                            MyComm = "VIA " & ObjReader("SATNAME") & "/" & NTV(ObjReader("SATMODE"), "")
                            MyComm &= " - " & NTV(ObjReader("COMMENT"), "")
                        Else
                            MyComm = NTV(ObjReader("COMMENT"), "")
                        End If
                        If MyComm.Length > 50 Then
                            MyComm = MyComm.Substring(0, 50)
                        End If
                        ' The bureau is looked up on the QSL manager when one is given. A manager
                        ' text containing "DIRE" in any case leaves the bureau empty. With no
                        ' manager, the worked callsign is used.
                        If NTV(ObjReader("QSL_MANAGER"), "") <> "" Then
                            If ObjReader("QSL_MANAGER").ToString.ToUpper.Contains("DIRE") = False Then
                                MyBuro = ObjDxcc.GetBureauOnCall(ObjReader("QSL_MANAGER"))
                            Else
                                MyBuro = String.Empty
                            End If
                        Else
                            MyBuro = ObjDxcc.GetBureauOnCall(ObjReader("CALLSIGN"))
                        End If
                        If CustomBuro.Contains("BURO") Then
                            ' Everything after the first "BURO=" is the wanted bureau, and a QSO
                            ' is inserted only when its bureau matches it exactly. Example:
                            ' CustomBuro " BURO=X" keeps only QSOs whose computed bureau is "X".
                            MyClubBuro = CustomBuro.Substring(CustomBuro.IndexOf("BURO=") + 5)
                            If MyBuro = MyClubBuro Then
                                UseBuro = True
                            Else
                                UseBuro = False
                            End If
                        Else
                            UseBuro = True
                        End If
                        If UseBuro Then
                            SqlBufferInsert = "INSERT INTO qslbuffer ("
                            If SqlBufferInsert <> "" Then
                                SqlBufferInsert += "IDQSO,"
                                SqlBufferInsert += "MYCALL,"
                                SqlBufferInsert += "CALLSIGN,"
                                SqlBufferInsert += "LOGNAME,"
                                SqlBufferInsert += "DATAUTC,"
                                SqlBufferInsert += "MODO,"
                                SqlBufferInsert += "BANDA,"
                                SqlBufferInsert += "RST_2X,"
                                SqlBufferInsert += "QSL_MANAGER,"
                                SqlBufferInsert += "SWL,"
                                SqlBufferInsert += "QSLs,"
                                SqlBufferInsert += "COMMENT,"
                                SqlBufferInsert += "QSLr,"
                                SqlBufferInsert += "QSLprinted,"
                                SqlBufferInsert += "eqsls,"
                                SqlBufferInsert += "lotws,"
                                SqlBufferInsert += "operator,"
                                SqlBufferInsert += "country,"
                                SqlBufferInsert += "buro,"
                                SqlBufferInsert += "locator"
                                SqlBufferInsert += ") VALUES ("

                                ' Values follow the column list one to one: ID goes in unquoted,
                                ' DATAUTC goes through DTsql and text goes through CTsql.
                                SqlBufferInsert &= "" & ObjReader("ID") & ","
                                SqlBufferInsert += CTsql(ObjReader("MYCALL")) & ","
                                SqlBufferInsert += CTsql(ObjReader("CALLSIGN")) & ","
                                SqlBufferInsert += CTsql(ObjReader("LOGNAME")) & ","
                                SqlBufferInsert += DTsql(ObjReader("DATAUTC")) & ","
                                SqlBufferInsert += CTsql(MyModo) & ","
                                SqlBufferInsert += CTsql(ObjReader("BANDA")) & ","
                                SqlBufferInsert += CTsql(ObjReader("RSTs")) & ","
                                SqlBufferInsert += CTsql(ObjReader("QSL_MANAGER") & "") & ","
                                ' SWL logs store CALLSIGN2 in SWL, and other logs store an empty
                                ' SWL. The delete above and the OM and SWL filters of
                                ' GetDataForQSLbuffer select on that empty or non-empty value.
                                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                                    SqlBufferInsert += CTsql(ObjReader("CALLSIGN2") & "") & ","
                                Else
                                    SqlBufferInsert += "'',"
                                End If
                                ' Each inserted row starts with QSLs='Y'. GetDataForQSLbuffer
                                ' without ParQslr reads exactly these rows.
                                SqlBufferInsert += "'Y',"
                                SqlBufferInsert += CTsql(MyComm) & ","
                                SqlBufferInsert += CTsql(ObjReader("QSLr") & "") & ","
                                ' The Boolean False is joined into the SQL as the text False,
                                ' which is the QSLprinted value.
                                SqlBufferInsert += False & ","
                                SqlBufferInsert += CTsql(ObjReader("eqsls") & "") & ","
                                SqlBufferInsert += CTsql(ObjReader("lotwqsls") & "") & ","
                                ' nameom goes into operator, and dxcc into country, which the
                                ' ParCountry filter of GetDataForQSLbuffer compares against.
                                SqlBufferInsert += CTsql(ObjReader("nameom") & "") & ","
                                SqlBufferInsert += CTsql(ObjReader("dxcc") & "") & ","
                                SqlBufferInsert += CTsql(MyBuro) & ","
                                SqlBufferInsert += CTsql(ObjReader("locator") & "") & ")"
                                ' One INSERT runs per QSO as the reader advances.
                                ExecSqlOnDBLog(SqlBufferInsert)
                            End If
                        End If
                    End While
                End If
                ObjReader = Nothing
            End If
            CloseDBLog()
            BCOK = True
        Catch ex As Exception
        End Try
        Return BCOK
    End Function
    ''' <summary>
    ''' Inserts one QSO from a QSOLOG into qslbuffer. Unlike ExchangeDataForQSLbuffer, it keeps the
    ''' QSO's own QSLs and QSLr, stores the current time in sdirect, writes no locator and leaves
    ''' buro empty. The destination decides whether the QSL manager value goes into QSL_MANAGER or
    ''' into SWL. Exceptions are swallowed, so a failed insert gives no signal.
    ''' </summary>
    Public Sub WriteIntoQSLbuffer(ParQso As QSOLOG, QslDestination As TipoOM)
        Try
            Dim SqlBufferInsert As String = "INSERT INTO qslbuffer ("
            SqlBufferInsert += "IDQSO,"
            SqlBufferInsert += "MYCALL,"
            SqlBufferInsert += "CALLSIGN,"
            SqlBufferInsert += "DATAUTC,"
            SqlBufferInsert += "MODO,"
            SqlBufferInsert += "BANDA,"
            SqlBufferInsert += "RST_2X,"
            SqlBufferInsert += "QSL_MANAGER,"
            SqlBufferInsert += "SWL,"
            SqlBufferInsert += "QSLs,"
            SqlBufferInsert += "COMMENT,"
            SqlBufferInsert += "LOGNAME,"
            SqlBufferInsert += "QSLr,"
            SqlBufferInsert += "sdirect,"
            SqlBufferInsert += "QSLprinted,"
            SqlBufferInsert += "eqsls,"
            SqlBufferInsert += "lotws,"
            SqlBufferInsert += "operator,"
            SqlBufferInsert += "country,"
            SqlBufferInsert += "buro"
            SqlBufferInsert += ") VALUES ("

            SqlBufferInsert += "" & ParQso.ID & ","
            SqlBufferInsert += CTsql(ParQso.MYCALL) & ","
            SqlBufferInsert += CTsql(ParQso.CALLSIGN) & ","
            SqlBufferInsert += DTsql(ParQso.DATAUTC_ON) & ","
            SqlBufferInsert += CTsql(ParQso.MODO) & ","
            SqlBufferInsert += CTsql(ParQso.BANDA) & ","
            SqlBufferInsert += CTsql(ParQso.RSTs) & ","
            ' An SWL destination puts the manager value into SWL and leaves QSL_MANAGER empty, so
            ' GetDataForQSLbuffer's swl <> '' filter selects the row. Any other destination leaves
            ' SWL empty, which matches its OM filter.
            If QslDestination = TipoOM.SWL Then
                SqlBufferInsert += "''," ' in caso di invio per via diretta su richiesta om come qsl manager va immesso in swl
                SqlBufferInsert += CTsql(ParQso.QSL_MANAGER) & ","
            Else
                SqlBufferInsert += CTsql(ParQso.QSL_MANAGER) & ","
                SqlBufferInsert += "''," ' in caso di richiesta dxpedizione va lasciato solo il qslm
            End If
            SqlBufferInsert += CTsql(ParQso.QSLs) & ","
            SqlBufferInsert += CTsql(ParQso.COMMENT) & ","
            SqlBufferInsert += CTsql(ParQso.LOGNAME) & ","
            SqlBufferInsert += CTsql(ParQso.QSLr) & ","
            SqlBufferInsert += CTsql(Now) & ","
            'sdirect registra la data della richiesta
            SqlBufferInsert += False & ","
            SqlBufferInsert += CTsql(ParQso.eQsls) & ","
            SqlBufferInsert += CTsql(ParQso.LotwQsls) & ","
            SqlBufferInsert += CTsql(ParQso.NAMEOM) & ","
            SqlBufferInsert += CTsql(ParQso.DXCC) & ","
            ' buro is always written empty here; only ExchangeDataForQSLbuffer computes a bureau
            ' from the callsign or the manager.
            SqlBufferInsert += CTsql("") & ")"
            ExecSqlOnDBLog(SqlBufferInsert)
        Catch ex As Exception
        End Try
    End Sub


End Class
