' Helpers for the operator's own log that work out what to write or report for a callsign. They
' confirm or record listener (SWL) reports in cfm_swl, check whether a station was already logged
' under the current MYCALL and LOGNAME on the same or another band and mode, and reduce compound
' calls such as "I/IK2ABC/P" to a base call, a prefix part and a WPX prefix. Each database routine
' builds its SQL with CTsql/DTsql, reads through OpenReaderOnDataBase, calls CloseDBLog and writes
' with ExecSqlOnDBLog. GetOwnCallforCallbook feeds the duplicate check, and GetOwnCallForDxccWpx
' relies on GetWpxOnClearCall.
Imports System.Data.OleDb
Imports ADIF
Imports BBlogger.ClassBBlogger
Partial Public Class ClassBBlogger
    ''' <summary>
    ''' Updates the existing report for this QSO and listener, or inserts a new one. One statement
    ''' is built from the lookup result and executed after CloseDBLog. An update marks QSLs 'Y' and
    ''' stamps DATECFM with the current time. An insert stores QSLs 'N' with the heard call and QSO
    ''' date.
    ''' </summary>
    Public Sub WriteCfmSWL(ParSWL_CALLSIGN As String, ParCALLHEARD As String, ParDATEQSO As Date, ParCOMMENT As String, ParIDQSO As Integer)
        Try
            Dim sql As String = ""
            Dim Dr As OleDbDataReader = Nothing
            sql = "select * from cfm_swl where idqso=" & ParIDQSO & " and SWL_CALLSIGN=" & CTsql(ParSWL_CALLSIGN) & ""
            If (OpenReaderOnDataBase(sql, Dr) = SqlState.ExecSqlOK) Then
                If Dr.HasRows Then
                    ' The statement is rebuilt on each row read, so the one executed targets the
                    ' swlid of the last row returned.
                    While Dr.Read

                        sql = "UPDATE cfm_swl SET "
                        sql += "DATECFM=" & ModuleGlobal.DTsql(Now) & ","
                        sql += "QSLs='Y',"
                        sql += "COMMENT=" & ModuleGlobal.CTsql(ParCOMMENT)

                        sql &= " where swlid=" & Dr.Item("swlid")
                    End While

                Else


                    sql = "INSERT INTO cfm_swl ("
                    sql += "SWL_CALLSIGN,"
                    sql += "CALLHEARD,"
                    sql += "DATEQSO,"
                    sql += "QSLs,"
                    sql += "COMMENT,"
                    sql += "idqso"
                    sql += ") VALUES ("
                    sql += ModuleGlobal.CTsql(ParSWL_CALLSIGN) & ","
                    sql += ModuleGlobal.CTsql(ParCALLHEARD) & ","
                    sql += ModuleGlobal.DTsql(ParDATEQSO) & ","
                    sql += "'N',"
                    sql += ModuleGlobal.CTsql(ParCOMMENT) & ","
                    sql += ParIDQSO & ")"


                End If

            End If

            CloseDBLog()
            ExecSqlOnDBLog(sql)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns ExecSqlOK when there is no earlier contact. Otherwise it returns the duplicate state
    ''' of the first query that finds rows, tried in this order: same band and mode, same band other
    ''' mode, other band same mode, other band other mode. Example: the call was logged on 20m CW
    ''' and is now worked on 20m SSB. The z=0 query finds nothing, the z=1 query finds rows, and the
    ''' result is ExecSqlDuplicateOnSomeBandOtherMode. Any exception gives ExecSqlError.
    ''' </summary>
    Public Function CheckCallJustConnected(ParQSO As QSOLOG) As SqlState
        Dim stateCheck As SqlState = SqlState.ExecSqlOK
        Try

            ' A QSO without a DXCC code is never reported as a duplicate.
            If ParQSO.CODEDXCC = 0 Then Return stateCheck
            Dim Dr As OleDbDataReader = Nothing
            Dim sql As String = ""
            Dim sql1 As String = ""
            sql = "SELECT callsign FROM mylog WHERE"
            sql &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sql &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND"
            sql &= " codeDXCC=" & ParQSO.CODEDXCC & " AND"

            sql &= " CALLSIGN=" & CTsql(ParQSO.CALLSIGN) & ""
            ' The four filters differ only in = versus <> on BANDA and MODO, so together they
            ' cover every band/mode combination for this call.
            Dim Appo() As String = {"", "", "", ""}
            Appo(0) = " AND BANDA=" & CTsql(ParQSO.BANDA) & " AND MODO=" & CTsql(ParQSO.MODO) & ""
            Appo(1) = " AND BANDA=" & CTsql(ParQSO.BANDA) & " AND MODO<>" & CTsql(ParQSO.MODO) & ""
            Appo(2) = " AND BANDA<>" & CTsql(ParQSO.BANDA) & " AND MODO=" & CTsql(ParQSO.MODO) & ""
            Appo(3) = " AND BANDA<>" & CTsql(ParQSO.BANDA) & " AND MODO<>" & CTsql(ParQSO.MODO) & ""

            For z As Byte = 0 To 3
                sql1 = sql & Appo(z)
                If (OpenReaderOnDataBase(sql1, Dr) = SqlState.ExecSqlOK) Then
                    If Dr.HasRows Then
                        While Dr.Read
                            If z = 0 Then stateCheck = SqlState.ExecSqlDuplicate
                            If z = 1 Then stateCheck = SqlState.ExecSqlDuplicateOnSomeBandOtherMode
                            If z = 2 Then stateCheck = SqlState.ExecSqlDuplicateOnOtherBand
                            If z = 3 Then stateCheck = SqlState.ExecSqlDuplicateOnOtherBandMode
                        End While
                        ' Leaving the loop here keeps the highest-priority match and skips the
                        ' broader queries.
                        Exit For
                    End If
                    Dr.Close()
                End If
            Next
            Dr = Nothing
        Catch ex As Exception
            stateCheck = SqlState.ExecSqlError
        End Try
        CloseDBLog()
        Return stateCheck
    End Function
    ''' <summary>
    ''' Unlike CheckCallJustConnected, this checks only an exact band and mode match, with no DXCC
    ''' filter. It first strips the call to its base form with GetOwnCallforCallbook, so "IK2ABC/P"
    ''' is looked up as "IK2ABC".
    ''' </summary>
    Public Function CheckCallExpJustConnected(CallSign As String, banda As String, modo As String) As SqlState
        Dim stateCheck As SqlState = SqlState.ExecSqlOK
        Try
            Dim Callogg As String = GetOwnCallforCallbook(CallSign)
            Dim sql As String = ""
            sql = "SELECT ID FROM mylog WHERE "
            sql &= "MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND "
            sql &= "LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND "
            sql &= "CALLSIGN=" & CTsql(Callogg) & " AND "
            sql &= "MODO=" & CTsql(modo) & " AND "
            sql &= "BANDA=" & CTsql(banda)

            Dim DrC As OleDbDataReader = Nothing
            If OpenReaderOnDataBase(sql, DrC) = SqlState.ExecSqlOK Then
                If DrC.HasRows Then stateCheck = SqlState.ExecSqlDuplicate
            End If
            CloseDBLog()
            DrC = Nothing
        Catch ex As Exception
            stateCheck = SqlState.ExecSqlError
        End Try
        Return stateCheck
    End Function
    ''' <summary>
    ''' Backslashes are treated as slashes. A call made of exactly two parts of equal length is
    ''' returned whole. Otherwise the longest part is returned, and the first one wins a tie because
    ''' the comparison is strict. Example: "I/IK2ABC/P" returns "IK2ABC". An empty string returns
    ''' "", and a Nothing argument is caught and also returns "".
    ''' </summary>
    Public Function GetOwnCallforCallbook(Parcall As String) As String
        Dim ReturnCall As String = String.Empty
        Try
            Dim Appo1 As String = String.Empty
            Dim U As Short = 0
            Dim Appo() As String = Nothing
            Parcall = Parcall.Replace("\", "/")
            Appo = Parcall.Split("/")
            If (Appo.Length = 2) Then
                If Appo(0).Length = Appo(1).Length Then
                    ReturnCall = Parcall
                Else
                    ReturnCall = String.Empty
                End If
            End If
            If ReturnCall = String.Empty Then
                For U = 0 To Appo.Length - 1

                    If Appo(U).Length > ReturnCall.Length Then
                        ReturnCall = Appo(U)
                    End If
                Next U
            End If
        Catch ex As Exception

        End Try
        Return ReturnCall
    End Function
    ''' <summary>
    ''' Splits the call on slashes. Appo1 becomes the longest part, Prefisso the longest remaining
    ''' part and Postfisso the next. HisWPX is then derived step by step. Example: for "I/IK2ABC"
    ''' the prefix "I" has no digit and becomes "I0". The result is HisCall "IK2ABC", Portatile "I"
    ''' and HisWPX "I0". Any exception leaves HisCall and HisWPX empty.
    ''' </summary>
    Public Function GetOwnCallForDxccWpx(ByVal Parcall As String) As InfoCallOm
        Dim ret As New InfoCallOm
        Try

            Dim Appo1 As String = String.Empty
            Dim Prefisso As String = String.Empty
            Dim Postfisso As String = String.Empty
            Dim U As Short = 0
            Dim Appo() As String = Nothing

            Dim CiSono As Boolean = False
            Parcall = Parcall.Replace("\", "/")
            Appo = Parcall.Split("/")
            ' Because selection uses strict > and compares by value, repeated or equal-length
            ' parts keep the first one found.
            For U = 0 To Appo.Length - 1
                If Appo(U).Length > Appo1.Length Then
                    Appo1 = Appo(U)
                End If
            Next U
            For U = 0 To Appo.Length - 1
                If Appo(U).Length > Prefisso.Length And Appo(U) <> Appo1 Then
                    Prefisso = Appo(U)
                End If
            Next U
            For U = 0 To Appo.Length - 1
                If Appo(U).Length > Postfisso.Length And Appo(U) <> Appo1 And Appo(U) <> Prefisso Then
                    Postfisso = Appo(U)
                End If
            Next

            ' When the two longest parts have equal length, the roles are swapped, so the
            ' later-chosen part becomes the base call.
            If Appo1.Length = Prefisso.Length Then
                Dim temp As String = Appo1
                Appo1 = Prefisso
                Prefisso = temp
            End If

            ' A prefix part ending in a digit is used as is. One with no digit at all gets "0"
            ' appended, so "I" becomes "I0". One with an inner digit goes through
            ' GetWpxOnClearCall.
            If Parcall.StartsWith(Prefisso) And Prefisso <> "" Then
                If Not IsNumeric(Prefisso.Substring(Prefisso.Length - 1)) Then
                    For U = 0 To Prefisso.Length - 1
                        If IsNumeric(Prefisso.Substring(U, 1)) Then
                            CiSono = True
                            Exit For
                        End If
                    Next
                    If CiSono Then
                        ret.HisWPX = GetWpxOnClearCall(Prefisso)
                    Else
                        ret.HisWPX = Prefisso + "0"
                    End If
                Else
                    ret.HisWPX = Prefisso
                End If
            End If
            ' CiSono is not reset after the previous block, so a digit found there still counts
            ' here when the part both starts and ends the call.
            If Parcall.EndsWith(Prefisso) And Prefisso <> "" Then
                If Not IsNumeric(Prefisso.Substring(Prefisso.Length - 1)) Then
                    For U = 0 To Prefisso.Length - 1
                        If IsNumeric(Prefisso.Substring(U, 1)) Then
                            CiSono = True
                            Exit For
                        End If
                    Next
                    If CiSono Then
                        ret.HisWPX = GetWpxOnClearCall(Prefisso)
                    Else
                        ret.HisWPX = Prefisso + "0"
                    End If
                Else
                    ret.HisWPX = Prefisso
                End If
            End If

            ' Trailing operating indicators such as P, MM or QRP are not prefixes and are cleared.
            ' "M" is kept only when the base call starts with FO.
            If Parcall.EndsWith(Prefisso) And Prefisso <> "" Then

                Select Case Prefisso
                    Case "P", "MM", "QRP", "LH", "ND", "L", "B", "V", "AM", "R", "NLD"
                        Prefisso = ""
                    Case "M"
                        If Not Appo1.StartsWith("FO") Then
                            Prefisso = ""
                        End If
                End Select
            End If

            If Parcall.EndsWith(Postfisso) And Postfisso <> "" Then
                Select Case Postfisso
                    Case "P", "MM", "QRP", "LH", "ND", "L", "B", "V", "AM", "R", "NLD"
                        Postfisso = ""
                    Case "M"
                        If Not Appo1.StartsWith("FO") Then
                            Postfisso = ""
                        End If
                End Select
            End If
            ' For base calls starting with U, a single non-digit part is dropped together with the
            ' other part.
            If Appo1.StartsWith("U") And Prefisso.Length = 1 And Not IsNumeric(Prefisso) Then
                Prefisso = ""
                Postfisso = ""
            End If

            ' With no prefix left, the WPX comes from the base call alone and overrides what the
            ' earlier blocks set. Example: "IK2ABC/P" ends as "IK2".
            If Prefisso = "" Then

                ret.HisWPX = GetWpxOnClearCall(Appo1)

            ElseIf IsNumeric(Prefisso) Then

                ret.HisWPX = GetWpxOnClearCall(Appo1)
                ret.HisWPX = ret.HisWPX.Substring(0, ret.HisWPX.Length - 1) & Prefisso
            Else

                If Postfisso = "" Then Postfisso = Appo1
                ' In these letter and call pairings, the WPX is taken from the full call rather
                ' than from the single-letter part.
                If Prefisso = "A" And (Postfisso.StartsWith("SV2") Or Postfisso.StartsWith("SW2") Or Postfisso.StartsWith("SX2") Or Postfisso.StartsWith("SY2") Or Postfisso.StartsWith("SZ2") Or Postfisso.StartsWith("J42")) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                ElseIf ((Prefisso = "T" Or Prefisso = "G" Or Prefisso = "J") And (Postfisso.StartsWith("FR"))) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                ElseIf ((Prefisso = "W" Or Prefisso = "X" Or Prefisso = "Z") And (Postfisso.StartsWith("FT"))) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                ElseIf ((Prefisso = "M" Or Prefisso = "C" Or Prefisso = "A") And (Postfisso.StartsWith("FO"))) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                ElseIf ((Prefisso = "R" Or Prefisso = "C") And (Postfisso.StartsWith("3D2"))) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                ElseIf ((Prefisso = "S" Or Prefisso = "N") And (Postfisso.StartsWith("E5") Or Postfisso.StartsWith("ZK1"))) Then
                    ret.HisWPX = GetWpxOnClearCall(Postfisso)

                End If

                ' Used only when no earlier step produced a WPX. It applies the same digit rules
                ' as above, except that an inner digit sends the base call, not the prefix, to
                ' GetWpxOnClearCall.
                If ret.HisWPX = "" Then
                    If Not IsNumeric(Prefisso.Substring(Prefisso.Length - 1)) Then
                        Dim SonoQui As Boolean = False
                        For U = 0 To Prefisso.Length - 1
                            If IsNumeric(Prefisso.Substring(U, 1)) Then
                                SonoQui = True
                                Exit For
                            End If
                        Next
                        If SonoQui = False Then
                            ret.HisWPX = Prefisso + "0"
                        Else
                            ret.HisWPX = GetWpxOnClearCall(Appo1)
                        End If
                    Else
                        ret.HisWPX = Prefisso
                    End If
                ElseIf Prefisso = "" Then
                    ret.HisWPX = GetWpxOnClearCall(Appo1)

                End If
            End If
            ret.HisCall = Appo1
            ret.Portatile = Prefisso
            Try
                ' With a prefix part present, the base call's digits after its first character are
                ' counted. Two or more of them make the WPX be recomputed from the base call.
                If ret.Portatile <> "" Then
                    Dim U1 As Short = 0
                    For U = 1 To Appo1.Length - 1
                        If IsNumeric(Appo1.Substring(U, 1)) Then
                            U1 += 1
                        End If
                    Next
                    If U1 > 1 Then ret.HisWPX = GetWpxOnClearCall(Appo1)
                End If

            Catch ex As Exception

            End Try

        Catch ex As Exception
            ret.HisCall = ""
            ret.HisWPX = ""
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Returns the call up to and including its last digit at position 1 or later, so "IK2ABC"
    ''' gives "IK2". If there is no such digit and the call is shorter than 4 characters, "0" is
    ''' appended first: "AB" gives "AB0" and "3D" gives "3D0". Longer calls without such a digit
    ''' return "". It is declared without a return type, so the string comes back as Object.
    ''' </summary>
    Private Shared Function GetWpxOnClearCall(arg As String)
        Dim appo = ""
        Try
            For z As Integer = arg.Length - 1 To 0 Step -1
                If IsNumeric(arg.Substring(z, 1)) And z > 0 Then
                    appo = arg.Substring(0, z + 1)
                    Exit For
                End If
            Next
            If appo = "" And arg.Length < 4 Then
                arg &= "0"
                For z As Integer = arg.Length - 1 To 0 Step -1
                    If IsNumeric(arg.Substring(z, 1)) Then
                        appo = arg.Substring(0, z + 1)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return appo
    End Function

    ''' <summary>
    ''' Stores the call in the preferred table, then adds it to the in-memory ListOfMyFriends. The
    ''' list is updated only if the insert call does not throw.
    ''' </summary>
    Public Sub AggiungePreferito(Parcall As String)
        Try
            Dim sql1 = "insert into preferred (callsign) values (" & CTsql(Parcall) & ")"

            ExecSqlOnDBLog(sql1)
            VistaLogOM.VarUser.ListOfMyFriends.Add(Parcall)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes every row from preferred. ListOfMyFriends in memory is not changed here.
    ''' </summary>
    Public Sub CancellaPreferiti()

        Try


            Dim sql1 = "delete from preferred"
            ExecSqlOnDBLog(sql1)
        Catch ex As Exception

        End Try
    End Sub
End Class
