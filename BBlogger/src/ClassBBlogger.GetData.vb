' Reads the amateur-radio contact log through OleDb and serves it to the UI in three ways. It
' builds a live summary for a callsign being entered: country, zones, distance, a time-of-day
' greeting and duplicate status. It fills operator details and the last ID from earlier contacts,
' and it returns DataTables or string lists for DXCC status, award-reference duplicates and the
' main log grid. Most queries are limited to the current log by VistaLogOM.MYCALL and LOGNAME.
' Reader-based methods pair OpenReaderOnDataBase with CloseDBLog, while table-based ones fill from
' ObjConDBLog after OpenConnToDBLog. Most methods swallow exceptions and return an empty, default
' or Nothing result.
Imports System.Data.OleDb

Partial Public Class ClassBBlogger

#Region "Functions"
    ''' <summary>
    ''' Returns Nothing for unusable input, otherwise a NewOne whose Message and colours describe
    ''' the call. It also sets ParUserBBterm.Saluti as a side effect. If a later step throws, the
    ''' partly filled newQso is still returned.
    ''' </summary>
    Public Function FindCallInformation(ByVal ParCall As String, ByVal ParModo As String, ByVal Parbanda As String, ByRef ParUserBBterm As OM) As NewOne
        Dim newQso As New NewOne
        Try
            ' A call of one or two characters (for example "I2") or an empty mode or band ends the
            ' lookup before any database or DXCC work.
            If Len(ParCall) < 3 Or ParModo = "" Or Parbanda = "" Then
                Return Nothing
            End If

            ' QLog carries the log identity plus call, mode and band into CheckCallJustConnected
            ' further down.
            Dim QLog As New QSOLOG
            QLog.MYCALL = VistaLogOM.MYCALL
            QLog.LOGNAME = VistaLogOM.LOGNAME
            '
            QLog.CALLSIGN = ParCall
            QLog.MODO = ParModo
            QLog.BANDA = Parbanda
            '
            Dim DxInfo As ClassDXCC.DXCC = ObjDxcc.GetDXCC_Info(QLog.CALLSIGN, Now)(0)
            '
            newQso.Message = DxInfo.COUNTRY & " [ " & DxInfo.CONT & " ] "
            newQso.Message &= " - CQ [ " & DxInfo.CQ_ZONE & " ] "
            newQso.Message &= " - ITU [ " & DxInfo.ITU_ZONE & " ] "
            '
            Dim Rlatlon As ClassGeo.DIST_AZIMUTH = LocatorToBearingShort(DxInfo.LOCATOR, "")
            ' Distance and both short-path and long-path azimuths come from the DXCC entity's
            ' locator, not from a locator of the station itself.
            newQso.Message &= " - QRB : " & Rlatlon.Dist & " Km - Short : " & Rlatlon.ShortAz & "° Long : " & Rlatlon.LongAz & "°  "
            Rlatlon = Nothing
            '
            Try
                ' m_Zone holds the whole hour of local time at the station and selects the
                ' greeting below.
                Dim m_Zone As Int16 = 0
                '
                Select Case DxInfo.CODEDXCC
                    ' For these three DXCC codes, the local time comes from
                    ' ClassAward.GetTIMEZONEUSA with "NE" instead of the entity's TIMEDX.
                    Case 6, 110, 291
                        Dim ObjAward As New ClassAward
                        '
                        With ObjAward
                            Dim c = .GetTIMEZONEUSA(DxInfo.CODEDXCC, "NE")
                            ' Truncates the hours, so a time of day of 14:45 gives TotalHours
                            ' 14.75 and m_Zone 14.
                            m_Zone = Int(Val(c.TimeOfDay.TotalHours))
                            Dim QueryZ = DxInfo.TIMEDX.TimeOfDay
                            Dim CallZ = Val(QueryZ.TotalHours)
                        End With
                    Case Else
                        ' For every other entity, the hour is taken from DxInfo.TIMEDX.
                        Dim m_TimeDx = DxInfo.TIMEDX.TimeOfDay
                        m_Zone = Int(Val(m_TimeDx.TotalHours))
                End Select
                ' Hours 0 to 12 give GM, 13 to 18 give GA, and 19 to 23 give GE. For example,
                ' 18:59 still gives GA and 19:00 gives GE.
                Select Case m_Zone
                    Case 0 To 12 ' Buongiorno
                        ParUserBBterm.Saluti = "GM"
                    Case 13 To 18 'Buon Pomeriggio
                        ParUserBBterm.Saluti = "GA"
                    Case Else ' Buona Sera
                        ParUserBBterm.Saluti = "GE"
                End Select
                '
            Catch ex As Exception
                ' Any failure while working out the time falls back to GA, so the greeting is
                ' always set once this point is reached.
                ParUserBBterm.Saluti = "GA"
            End Try
            '
            '
            '
            Dim SqlState As SqlState = SqlState.ExecSqlUnknow
            ' The DXCC code must be on QLog before the duplicate check runs.
            QLog.CODEDXCC = DxInfo.CODEDXCC
            ' Each duplicate kind appends its own resource text and sets a BackColor. Any other
            ' state, including an unknown one, appends String5 and sets only ForeColor to blue.
            SqlState = CheckCallJustConnected(QLog)
            Select Case SqlState
                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                    newQso.Message &= "> " & GetResource("String1")
                    newQso.BackColor = Color.OrangeRed
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnOtherBand
                    newQso.Message &= "> " & GetResource("String2")
                    newQso.BackColor = Color.Yellow
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnOtherBandMode
                    newQso.Message &= "> " & GetResource("String3")
                    newQso.BackColor = Color.Cyan
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnSomeBandOtherMode
                    newQso.Message &= "> " & GetResource("String4")
                    newQso.BackColor = Color.Lime
                Case Else
                    newQso.Message &= "> " & GetResource("String5")
                    newQso.ForeColor = Color.Blue
            End Select
            QLog = Nothing
            DxInfo = Nothing
            '
        Catch ex As Exception

        End Try
        Return newQso
    End Function

    ''' <summary>
    ''' Fills name, QTH and locator from earlier contacts with the same callsign across the whole
    ''' mylog table, without filtering by log. With several distinct rows, the last row read wins.
    ''' With no rows, ParOm is left unchanged.
    ''' </summary>
    Public Sub GetInfoOmLocale(ByRef ParOm As OM)
        Try
            Dim objR As OleDbDataReader = Nothing
            Dim sql As String = ""
            sql = "select distinct nameom,qth,locator from mylog where callsign=" & CTsql(ParOm.CALLSIGN) & ""
            If OpenReaderOnDataBase(sql, objR) = SqlState.ExecSqlOK Then
                If objR.HasRows Then
                    Do While objR.Read
                        ' Appending "" turns a DBNull field into an empty string instead of
                        ' throwing.
                        ParOm.NAMEOM = objR("nameom") & ""
                        ParOm.ADDRESS = objR("qth") & ""
                        ParOm.LOCATOR = objR("locator") & ""
                    Loop
                End If
            End If
            ' The connection is closed here only on the normal path. An exception skips straight
            ' to the empty Catch.
            CloseDBLog()
            objR = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest ID in mylog across all logs. On an empty table, max(ID) yields Null, the
    ''' Integer conversion throws, and the Catch leaves OldId at 0.
    ''' </summary>
    Public Function GetLastQsoID() As Integer
        Dim OldId As Integer = 0
        Try
            Dim myQuery As String = "SELECT max(ID) as n FROM mylog"
            Dim objR As OleDbDataReader = Nothing
            If OpenReaderOnDataBase(myQuery, objR) = SqlState.ExecSqlOK Then
                If objR.HasRows Then
                    Do While objR.Read
                        OldId = CType(objR("n"), Integer)
                    Loop
                End If
            End If
            CloseDBLog()
            objR = Nothing
        Catch ex As Exception
            ' The connection is closed on the failure path as well.
            CloseDBLog()
        End Try
        Return OldId
    End Function

    ''' <summary>
    ''' Lists the current log's QSOs for one DXCC entity, with the award-table DXCC value and LoTW
    ''' received flag joined by QSO id. It returns an empty table when the connection cannot be
    ''' opened and Nothing on an exception.
    ''' </summary>
    Public Function GetDataStatusDxcc(ByVal ParDxcc As String) As DataTable
        Dim mReturn As New DataTable
        Try
            '
            Dim mysql As String
            '
            mysql = "SELECT DISTINCT "
            mysql &= "mylog.id,mylog.CALLSIGN,mylog.MODO,mylog.BANDA,mylog.QSLR,eqsl.lotwqslr,awdtable.aDXCC"
            mysql &= " FROM (mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID)"
            mysql &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            ' Val then CLng turns the text into a number, so "291" gives 291 and non-numeric text
            ' gives 0.
            mysql &= " WHERE codeDXCC =" & CLng(Val(ParDxcc)) & " And "
            mysql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            mysql &= " logname=" & CTsql(VistaLogOM.LOGNAME)
            mysql &= " ORDER BY CALLSIGN asc"
            '
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                ' The Using block disposes the command. The adapter runs it on the shared
                ' ObjConDBLog, which stays open.
                Using objs As New OleDbCommand(mysql, ObjConDBLog)
                    Dim Dad As New OleDbDataAdapter(objs)
                    Dim Ds As New DataSet
                    Dad.Fill(Ds, "mylog")
                    ' Fill puts the result into the first table of the DataSet, named "mylog".
                    If Not Ds.Tables(0) Is Nothing Then
                        mReturn = Ds.Tables(0)
                    End If
                    Dad.Dispose()
                End Using
            End If
        Catch ex As Exception
            mReturn = Nothing
        End Try
        Return mReturn
    End Function


    ''' <summary>
    ''' Builds one display line per QSO whose ParRef column equals ParValue. ParRef is used both as
    ''' a column name and, prefixed with "a", as the award-table column. Only ParValue has its
    ''' single quotes doubled.
    ''' </summary>
    Public Function GetDuplicateRefInLog(ByVal ParRef As String, ByVal ParValue As String) As ArrayList
        Dim Mlist As New ArrayList
        Try
            Dim MySelect As String = ""
            Dim myItem As String = ""
            ' Priority is cumulative over the rows read. Once it becomes "A" it stays "A".
            ' Otherwise it moves to "Y" or "E" as rows match, and it keeps its last value when a
            ' row matches neither. For example, rows with qslr Y, then eQslR Y, then x A give the
            ' prefixes Y, E, A.
            Dim Priority As String = "N"
            '
            Dim objR As OleDbDataReader = Nothing
            Dim Mycall As String = VistaLogOM.MYCALL.Trim.ToUpper
            Dim Logname As String = VistaLogOM.LOGNAME.Trim.ToUpper
            '
            MySelect = "SELECT mylog.id,mylog.callsign,mylog.datautc,mylog.modo,"
            MySelect &= String.Format("mylog.banda,mylog.qslr,awdtable.a{0} as x,eqsl.eQslR, mycall, logname", ParRef)
            MySelect &= " FROM (mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id)"
            MySelect &= " left join AWDTABLE on AWDTABLE.aIDQSO=mylog.ID   "
            MySelect &= String.Format(" WHERE {0} = '{1}'", ParRef, Replace(ParValue, "'", "''"))
            Try
                If OpenReaderOnDataBase(MySelect, objR) = SqlState.ExecSqlOK Then
                    Do While objR.Read
                        ' The log filter is applied here in code, trimmed and case-insensitive,
                        ' instead of in the SQL WHERE.
                        If objR("mycall").ToString.Trim.ToUpper = Mycall And objR("logname").ToString.Trim.ToUpper = Logname Then
                            If Priority <> "A" Then
                                If objR("x") & "" = "A" Then
                                    Priority = "A"
                                ElseIf objR("qslr") & "" = "Y" Or objR("qslr") & "" = "D" Then
                                    Priority = "Y"
                                ElseIf objR("eQslR") & "" = "Y" Then
                                    Priority = "E"
                                End If
                            End If
                            ' The first character of each item is the priority reached so far,
                            ' followed directly by "Call:".
                            myItem = Priority
                            myItem &= "Call: " & objR("callsign").ToString
                            myItem &= " - Date: " & objR("datautc").ToString
                            myItem &= " - Mode: " & objR("modo").ToString
                            myItem &= " - Band: " & objR("banda").ToString
                            Mlist.Add(myItem)
                        End If
                    Loop
                End If
            Catch ex As Exception
            End Try
            objR.Close()
            objR = Nothing
        Catch ex As Exception
        End Try
        Return Mlist
    End Function
#End Region

#Region "NO TEMP DATABASE"
    ''' <summary>
    ''' Runs the caller's query text unchanged. It returns Nothing when the connection cannot be
    ''' opened or the fill fails.
    ''' </summary>
    Public Function GetDataForStoricQSO(ByVal ParQuery As String) As DataTable
        Dim mReturn As DataTable = Nothing
        Try
            '
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Dim Ds As New DataSet
                Dim Dad As New OleDbDataAdapter(ParQuery, ObjConDBLog)
                Dad.Fill(Ds, "mylog")
                If Not Ds.Tables(0) Is Nothing Then
                    mReturn = Ds.Tables(0)
                End If
                Dad.Dispose()
            End If
        Catch ex As Exception

        End Try
        Return mReturn
    End Function

    ''' <summary>
    ''' Also runs caller SQL unchanged, but returns an empty table when the connection fails and
    ''' Nothing only on an exception.
    ''' </summary>
    Public Function GetDataTableFromLog(ByVal sqlQuery As String) As DataTable
        Dim mReturn As New DataTable
        Try
            '
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Using objs As New OleDbCommand(sqlQuery, ObjConDBLog)
                    Dim Dad As New OleDbDataAdapter(objs)
                    Dim Ds As New DataSet
                    Dad.Fill(Ds, "mylog")
                    If Not Ds.Tables(0) Is Nothing Then
                        mReturn = Ds.Tables(0)
                    End If
                    Dad.Dispose()
                End Using
            End If
        Catch ex As Exception
            mReturn = Nothing
        End Try
        Return mReturn
    End Function

    ''' <summary>
    ''' Builds the main log grid query. Columns come from the MainConfiguration/ColumnsDefault ini
    ''' entry, a comma list of NAME(width) items. A width of 0 hides a column. When the entry is
    ''' empty, a fixed default column set is used. A numrec above 0 adds TOP.
    ''' </summary>
    Public Function GetDataLogViewGPT(numrec As Integer) As DataTable
        Dim mreturn As New DataTable
        Try
            Dim sql As New System.Text.StringBuilder()
            sql.Append("SELECT ")
            If numrec > 0 Then
                sql.Append("TOP ").Append(numrec).Append(" ")
            End If
            sql.Append("ID, CODEDXCC, ")
            Dim fileslog As String = LeggeFileIniBBLogger("MainConfiguration", "ColumnsDefault")
            If String.IsNullOrEmpty(fileslog) Then
                sql.Append("DATAUTC as DATA1, DATAUTC as DATA2, ")
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    sql.Append("CALLSIGN as [CALL HRD], CALLSIGN2 AS [CALL InQSO], ")
                Else
                    sql.Append("CALLSIGN, ")
                End If
                sql.Append("MODO, BANDA, WAC, WAZ, WPX, ITU, DXCC, QSLs, QSLr, RSTr, RSTs, NAMEOM, QTH, COMMENT, QSL_MANAGER, LOCATOR as WWL, PROP, QRB, FREQ, PWR ")
            Else
                Dim parts() As String = fileslog.Split(CChar(","))
                For Each element As String In parts
                    ' An entry without "(" makes IndexOf return -1, so Substring throws and the
                    ' Catch below reports it.
                    Dim ParColonna As String = element.Substring(0, element.IndexOf("("))
                    '
                    If Val(element.Substring(element.IndexOf("(") + 1, element.IndexOf(")") - element.IndexOf("(") - 1)) = 0 Then
                        Continue For
                    End If
                    Select Case ParColonna.ToUpper
                        Case "DATAUTC"
                            sql.Append("DATAUTC as DATA1, DATAUTC as DATA2, ")
                        Case "US-STATE"
                            sql.Append("WAS as [US-STATE], ")
                        Case "US-COUNTY"
                            sql.Append("COUNTY as [US-COUNTY], ")
                        Case "LOTWQSLS"
                            sql.Append("eqsl.LOTWQSLS as LoTwS, ")
                        Case "LOTWQSLR"
                            sql.Append("eqsl.LOTWQSLR as LoTwR, ")
                        Case "EQSLS"
                            sql.Append("eqsl.eQslS, ")
                        Case "EQSLR"
                            sql.Append("eqsl.eQslR, ")
                        Case "LOCATOR"
                            sql.Append("locator as WWL, ")
                        Case "CALLSIGN"
                            If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                                sql.Append("CALLSIGN as [CALL HRD], CALLSIGN2 AS [CALL InQSO], ")
                            Else
                                sql.Append("CALLSIGN, ")
                            End If
                        Case Else
                            sql.Append(ParColonna).Append(", ")
                    End Select
                Next
                ' Removes the trailing ", ". If every entry has width 0, this trims the fixed "ID,
                ' CODEDXCC, " to "ID, CODEDXCC".
                sql.Length -= 2
            End If
            ' The EQSL join is added only when an eQSL or LoTW column appears in the built text,
            ' matched in lowercase, because those columns live in the eqsl table.
            If sql.ToString().ToLower().Contains("eqslr") OrElse sql.ToString().ToLower().Contains("eqsls") OrElse sql.ToString().ToLower().Contains("lotws") OrElse sql.ToString().ToLower().Contains("lotwr") Then
                sql.Append(" FROM MYLOG LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID WHERE ")
            Else
                sql.Append(" FROM MYLOG WHERE ")
            End If
            ' Limits rows to the current log and orders them newest first.
            sql.Append("mycall=").Append(CTsql(VistaLogOM.MYCALL)).Append(" AND ")
            sql.Append("logname=").Append(CTsql(VistaLogOM.LOGNAME)).Append(" ")
            sql.Append("ORDER BY DATAUTC DESC")
            '
            Dim objR As OleDbDataReader = Nothing
            If OpenReaderOnDataBase(sql.ToString(), objR) = SqlState.ExecSqlOK Then
                ' DataTable.Load reads the whole reader before the connection is closed on the
                ' next line.
                mreturn.Load(objR)
            End If
            CloseDBLog()
        Catch ex As Exception
            ' Unlike GetDataLogView, this version shows the error to the user before returning
            ' Nothing.
            MessageBox.Show(ex.Message)
            mreturn = Nothing
        End Try
        Return mreturn
    End Function

    ''' <summary>
    ''' Builds the same grid query as GetDataLogViewGPT with string concatenation. Here TOP is
    ''' skipped only when numrec is 0, DATAUTC, US-STATE and US-COUNTY are compared
    ''' case-sensitively, and errors return Nothing silently.
    ''' </summary>
    Public Function GetDataLogView(ByVal numrec As Integer) As DataTable
        Dim mreturn As New DataTable
        Try
            Dim sql As String = ""
            If numrec = 0 Then
                sql = "SELECT ID,CODEDXCC,"
            Else
                sql = "SELECT top " & numrec & " ID,CODEDXCC,"
            End If
            Dim fileslog As String = LeggeFileIniBBLogger("MainConfiguration", "ColumnsDefault")
            If fileslog = String.Empty Then
                sql &= "DATAUTC as DATA1,"
                sql &= "DATAUTC as DATA2,"
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    sql &= "CALLSIGN as [CALL HRD],"
                    sql &= "CALLSIGN2 AS [CALL InQSO],"
                Else
                    sql &= "CALLSIGN,"
                End If
                sql &= "MODO,"
                sql &= "BANDA,"
                sql &= "WAC,"
                sql &= "WAZ,"
                sql &= "WPX,"
                sql &= "ITU,"
                sql &= "DXCC,"
                sql &= "QSLs,"
                sql &= "QSLr,"
                sql &= "RSTr,"
                sql &= "RSTs,"
                sql &= "NAMEOM,"
                sql &= "QTH,"
                sql &= "COMMENT,"
                sql &= "QSL_MANAGER,"
                sql &= "LOCATOR as WWL,"
                sql &= "PROP,"
                sql &= "QRB,"
                sql &= "FREQ,"
                sql &= "PWR"
            Else
                Dim parts() As String
                parts = fileslog.Split(CChar(","))
                '
                For i As Short = 0 To parts.Length - 1
                    ' Val reads the digits after "(" and stops at ")", so "FREQ(60)" gives 60. A
                    ' width of 0 jumps to sali, the label just before Next, which skips the
                    ' column.
                    If Val(parts(i).Substring(parts(i).IndexOf("(") + 1)) = 0 Then
                        GoTo sali
                    End If
                    If parts(i).Substring(0, parts(i).IndexOf("(")) = "DATAUTC" Then
                        sql &= "DATAUTC as DATA1,DATAUTC as DATA2,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")) = "US-STATE" Then
                        sql &= "WAS as [US-STATE],"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")) = "US-COUNTY" Then
                        sql &= "COUNTY as [US-COUNTY],"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "LOTWQSLS" Then
                        sql &= "eqsl.LOTWQSLS as LoTwS,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "LOTWQSLR" Then
                        sql &= "eqsl.LOTWQSLR as LoTwR,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "EQSLS" Then
                        sql &= "eqsl.eQslS,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "EQSLR" Then
                        sql &= "eqsl.eQslR,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "LOCATOR" Then
                        sql &= "locator as WWL,"
                    ElseIf parts(i).Substring(0, parts(i).IndexOf("(")).ToUpper = "CALLSIGN" Then
                        If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                            sql &= "CALLSIGN as [CALL HRD],"
                            sql &= "CALLSIGN2 AS [CALL InQSO],"
                        Else
                            sql &= "CALLSIGN,"
                        End If
                    Else
                        sql &= parts(i).Substring(0, parts(i).IndexOf("(")) & ","
                    End If
sali:
                Next
                ' Removes the single trailing comma, since this version appends no spaces between
                ' columns.
                sql = sql.Remove(sql.Length() - 1, 1)
            End If
            ' Applies the same EQSL join rule as the StringBuilder version.
            If sql.ToLower.Contains("eqslr") Or sql.ToLower.Contains("eqsls") Or sql.ToLower.Contains("lotws") Or sql.ToLower.Contains("lotwr") Then
                sql &= " FROM MYLOG LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID WHERE"
            Else
                sql &= " FROM MYLOG WHERE"
            End If
            sql &= " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sql &= " logname=" & CTsql(VistaLogOM.LOGNAME)
            sql &= " ORDER BY DATAUTC DESC"
            '
            Dim objR As OleDbDataReader = Nothing
            If OpenReaderOnDataBase(sql, objR) = SqlState.ExecSqlOK Then
                mreturn.Load(objR)
            End If
            CloseDBLog()
        Catch ex As Exception
            ' Any failure, including a malformed ini entry, returns Nothing without a message.
            mreturn = Nothing
        End Try
        Return mreturn
    End Function

#End Region
End Class
