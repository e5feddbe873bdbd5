' Works out amateur-radio operating details from frequencies, normalises frequency text, checks
' the mylog table for duplicate contacts, runs log queries, writes error lines to files and reads
' ADIF text. The frequency helpers are pure string and number transforms with no shared state. The
' database methods build SQL from QSOLOG fields and go through OpenReaderOnDataBase or
' OpenConnToDBLog with the shared ObjConDBLog connection. Every method catches its own exceptions
' and turns them into an empty string, a zero count, an empty table or SqlState.ExecSqlError, so
' callers must check return values rather than catch.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Maps a frequency, in the units of the bounds below (for example 14.2), to a mode by testing
    ''' band segments in order; exact picks LSB or USB where a segment would otherwise return the
    ''' generic SSB, so 14.2 gives "USB" with exact and "SSB" without.
    ''' </summary>
    Public Function FrequencyToMode(ByVal frequency As Single, ByVal exact As Boolean) As String

        Dim modo As String = ""
        Dim fr As Single = frequency
        ' The first matching branch wins, so a shared bound such as 14.08 gives "PSK31", not
        ' "RTTY". Values in the gaps between segments (3.585, 24.925) or outside every band drop
        ' to the final Else.
        If fr >= 0.135F AndAlso fr <= 0.138F Then
            modo = "CW"
        ElseIf fr >= 1.8F AndAlso fr <= 1.838F Then
            modo = "CW"
        ElseIf fr >= 1.839F AndAlso fr <= 1.842F Then
            modo = "RTTY"
        ElseIf fr >= 1.843F AndAlso fr <= 2.0F Then
            If exact Then modo = "LSB" Else modo = "SSB"
        ElseIf fr >= 3.5F AndAlso fr <= 3.58F Then
            modo = "CW"
        ElseIf fr >= 3.59F AndAlso fr <= 3.62F Then
            modo = "RTTY"
        ElseIf fr >= 3.63F AndAlso fr <= 3.85F Then
            If exact Then modo = "LSB" Else modo = "SSB"
        ElseIf fr >= 5.325F AndAlso fr <= 5.425F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 7.0F AndAlso fr <= 7.039F Then
            modo = "CW"
        ElseIf fr >= 7.04F AndAlso fr <= 7.059F Then
            modo = "RTTY"
        ElseIf fr >= 7.06F AndAlso fr <= 7.3F Then
            If exact Then modo = "LSB" Else modo = "SSB"
        ElseIf fr >= 10.1F AndAlso fr <= 10.15F Then
            modo = "CW"
        ElseIf fr >= 14.0F AndAlso fr <= 14.069F Then
            modo = "CW"
        ElseIf fr >= 14.07F AndAlso fr <= 14.08F Then
            modo = "PSK31"
        ElseIf fr >= 14.08F AndAlso fr <= 14.111F Then
            modo = "RTTY"
        ElseIf fr >= 14.112F AndAlso fr <= 14.35F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 18.06F AndAlso fr <= 18.095F Then
            modo = "CW"
        ElseIf fr >= 18.096F AndAlso fr <= 18.1029F Then
            modo = "PSK31"
        ElseIf fr >= 18.103F AndAlso fr <= 18.1109F Then
            modo = "RTTY"
        ElseIf fr >= 18.111F AndAlso fr <= 18.168F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 21.0F AndAlso fr <= 21.069F Then
            modo = "CW"
        ElseIf fr >= 21.07F AndAlso fr <= 21.079F Then
            modo = "PSK31"
        ElseIf fr >= 21.08F AndAlso fr <= 21.148F Then
            modo = "RTTY"
        ElseIf fr >= 21.149F AndAlso fr <= 21.45F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 24.89F AndAlso fr <= 24.9149F Then
            modo = "CW"
        ElseIf fr >= 24.915F AndAlso fr <= 24.9199F Then
            modo = "RTTY"
        ElseIf fr >= 24.92F AndAlso fr <= 24.9209F Then
            modo = "PSK31"
        ElseIf fr >= 24.931F AndAlso fr <= 24.99F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 28.0F AndAlso fr <= 28.079F Then
            modo = "CW"
        ElseIf fr >= 28.08F AndAlso fr <= 28.119F Then
            modo = "RTTY"
        ElseIf fr >= 28.12F AndAlso fr <= 28.15F Then
            modo = "PSK31"
        ElseIf fr >= 28.151F AndAlso fr <= 29.5F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 29.501F AndAlso fr <= 30.0F Then
            modo = "FM"
        ElseIf fr >= 50.0F AndAlso fr <= 50.109F Then
            modo = "CW"
        ElseIf fr >= 50.11F AndAlso fr <= 50.2F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 50.201F AndAlso fr <= 51.0F Then
            modo = "PSK31"
        ElseIf fr >= 144.0F AndAlso fr <= 144.299F Then
            modo = "CW"
        ElseIf fr >= 144.3F AndAlso fr <= 144.4F Then
            If exact Then modo = "USB" Else modo = "SSB"
        ElseIf fr >= 144.401F AndAlso fr <= 144.9F Then
            modo = "PKT"
        ElseIf fr >= 145.0F AndAlso fr <= 146.0F Then
            modo = "FM"
        ElseIf fr >= 432.0F AndAlso fr <= 432.399F Then
            modo = "CW"
        ElseIf fr >= 432.4F AndAlso fr <= 438.0F Then
            modo = "FM"
        Else
            ' Unmatched frequencies are not reported as unknown; they default to "CW".
            modo = "CW"
        End If

        Return modo

    End Function

    ''' <summary>
    ''' Normalises frequency text to an integer part and four decimal digits, treating commas like
    ''' dots. Returns "" on a null argument, on any exception or when there are five or more
    ''' dot-separated parts.
    ''' </summary>
    Public Function FrequencyToString(ByVal ParFrequency As String) As String

        Dim result As String = ""

        Try
            ' Commas are turned into dots first, so "14,195" and "14.195" both become "14.1950".
            ParFrequency = ParFrequency.Replace(",", ".")

            Dim elem_freq() As String = ParFrequency.Split("."c)

            Dim Part1 As String = ""
            Dim Part2 As String = ""
            Dim Part3 As String = ""

            ' With no separator, an empty string gives "0.0000" and "14" gives "14.0000".
            If elem_freq.Length = 1 Then
                Part1 = elem_freq(0)
                If Part1 = "" Then
                    Part1 = "0"
                End If
                result = Part1 & ".0000"

            ElseIf elem_freq.Length = 2 Then
                Part1 = elem_freq(0)
                Part2 = elem_freq(1)
                ' Decimals are cut or right-padded to exactly four digits: "14.19" gives "14.1900"
                ' and "14.195678" gives "14.1956".
                If Part2.Length > 4 Then
                    Part2 = Part2.Substring(0, 4)
                ElseIf Part2.Length < 4 Then
                    Part2 = Part2 & StrDup(4 - Part2.Length, "0"c)
                End If
                If Part1 = "" Then
                    Part1 = "0"
                End If
                result = Part1 & "." & Part2

            ElseIf elem_freq.Length = 3 Then
                Part1 = elem_freq(0)
                Part2 = elem_freq(1)
                Part3 = elem_freq(2)
                If Part2.Length > 3 Then
                    Part2 = Part2.Substring(0, 3)
                ElseIf Part2.Length < 3 Then
                    Part2 = Part2 & StrDup(3 - Part2.Length, "0"c)
                End If
                If Part3 = "" Then
                    Part3 = "0"
                End If
                If Part3.Length > 1 Then
                    Part3 = Part3.Substring(0, 1)
                End If
                If Part1 = "" Then
                    Part1 = "0"
                End If
                result = Part1 & "." & Part2 & Part3

            ElseIf elem_freq.Length = 4 Then
                Part1 = elem_freq(0) & elem_freq(1)
                Part2 = elem_freq(2)
                Part3 = elem_freq(3)
                If Part2.Length > 3 Then
                    Part2 = Part2.Substring(0, 3)
                ElseIf Part2.Length < 3 Then
                    Part2 = Part2 & StrDup(3 - Part2.Length, "0"c)
                End If
                If Part3 = "" Then
                    Part3 = "0"
                End If
                If Part3.Length > 1 Then
                    Part3 = Part3.Substring(0, 1)
                End If
                If Part1 = "" Then
                    Part1 = "0"
                End If
                result = Part1 & "." & Part2 & Part3

            End If

        Catch ex As Exception

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Moves the first three decimal digits into the integer part and keeps one more digit as the
    ''' single decimal: "14.1955" gives "14195.5", "14.1" gives "14100.0" and "14" gives "14.0".
    ''' Unlike FrequencyToString, commas are not accepted, and three or more parts give "".
    ''' </summary>
    Public Function FrequencyForSpot(ByVal ParFrequency As String) As String

        Dim result As String = ""

        Try
            Dim elem_freq() As String = ParFrequency.Split("."c)

            Dim Part1 As String = ""
            Dim Part3 As String = "0"

            If elem_freq.Length = 1 Then
                Part1 = elem_freq(0)
                result = Part1 & "." & Part3
            ElseIf elem_freq.Length = 2 Then
                Dim Part00 As String = elem_freq(0)
                If elem_freq(1).Length > 3 Then
                    Part1 = elem_freq(1).Substring(0, 3)
                    ' A fifth or later decimal digit is dropped, so "14.19557" also gives
                    ' "14195.5".
                    Part3 = elem_freq(1).Substring(3, 1)
                ElseIf elem_freq(1).Length = 3 Then
                    Part1 = elem_freq(1)
                Else
                    Part1 = elem_freq(1) & StrDup(3 - elem_freq(1).Length, "0"c)
                End If
                result = Part00 & Part1 & "." & Part3
            End If

        Catch ex As Exception

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Looks for a logged contact with the same own call, log name, callsign, mode and band whose
    ''' minute lies within MinutiPerDupe of Qso.DATAUTC_ON. Qso is passed ByRef so a match can write
    ''' the existing row's id into Qso.ID. If the reader cannot be opened, the result stays
    ''' ExecSqlOK.
    ''' </summary>
    Public Function CheckDuplicateQso(ByRef Qso As QSOLOG, Optional ByVal MinutiPerDupe As Short = 0) As SqlState

        CheckDuplicateQso = SqlState.ExecSqlOK

        Try

            Dim sql As String = ""

            sql = "SELECT id,datautc FROM mylog WHERE "
            sql = sql & "mycall=" & CTsql(Qso.MYCALL) & " AND "
            sql = sql & "logname=" & CTsql(Qso.LOGNAME) & " AND "
            sql = sql & "callsign=" & CTsql(Qso.CALLSIGN) & " AND "
            sql = sql & "modo=" & CTsql(Qso.MODO) & " AND "
            sql = sql & "banda=" & CTsql(Qso.BANDA)

            ' Rows come newest first, so on several matches Qso.ID gets the most recent one inside
            ' the window.
            sql = sql & " order by datautc desc"

            Dim MyData As OleDbDataReader = Nothing

            If Me.OpenReaderOnDataBase(sql, MyData) = SqlState.ExecSqlOK Then

                Do While MyData.Read()

                    Dim FromDB As Date = CDate(MyData("datautc"))
                    Dim CurrentDate As Date = Qso.DATAUTC_ON

                    ' Seconds are dropped on both sides, so a duplicate means a calendar minute at
                    ' most MinutiPerDupe away: with 0, 12:05:59 and 12:05:01 match, but 12:05:59 and
                    ' 12:06:00 do not.
                    Dim MYvaluefromDB As New Date(FromDB.Year, FromDB.Month, FromDB.Day, FromDB.Hour, FromDB.Minute, 0)
                    Dim CurrentDateTime As New Date(CurrentDate.Year, CurrentDate.Month, CurrentDate.Day, CurrentDate.Hour, CurrentDate.Minute, 0)

                    If Math.Abs(DateDiff(DateInterval.Minute, MYvaluefromDB, CurrentDateTime)) <= MinutiPerDupe Then

                        CheckDuplicateQso = SqlState.ExecSqlDuplicate
                        Qso.ID = CInt(MyData("id"))
                        Exit Do

                    End If

                Loop

            End If

            ' Only the reader is closed here; the connection is left as OpenReaderOnDataBase set
            ' it.
            If MyData IsNot Nothing Then MyData.Close()
            MyData = Nothing

        Catch ex As Exception
            CheckDuplicateQso = SqlState.ExecSqlError
        End Try

    End Function

    ''' <summary>
    ''' Unlike CheckDuplicateQso, also matches on CALLSIGN2 and compares each stored time with the
    ''' current UTC clock instead of the contact's own time. It returns a duplicate when DateDiff
    ''' counts fewer than 10 minute boundaries, which includes stored times later than now because
    ''' their difference is negative.
    ''' </summary>
    Public Function CheckDuplicateHrd(ByVal Qso As QSOLOG) As SqlState

        CheckDuplicateHrd = SqlState.ExecSqlOK

        Try

            Dim sql As String = ""

            sql = "SELECT DATAUTC FROM mylog WHERE "
            sql = sql & "MYCALL=" & CTsql(Qso.MYCALL) & " AND "
            sql = sql & "LOGNAME=" & CTsql(Qso.LOGNAME) & " AND "
            sql = sql & "CALLSIGN=" & CTsql(Qso.CALLSIGN) & " AND "
            sql = sql & "CALLSIGN2=" & CTsql(Qso.CALLSIGN2) & " AND "
            sql = sql & "MODO=" & CTsql(Qso.MODO) & " AND "
            sql = sql & "BANDA=" & CTsql(Qso.BANDA)

            Dim MyData As OleDbDataReader = Nothing

            If Me.OpenReaderOnDataBase(sql, MyData) = SqlState.ExecSqlOK Then

                If MyData.HasRows Then

                    ' The loop has no early exit, but once the result is ExecSqlDuplicate nothing
                    ' sets it back, so reading the remaining rows does not change it.
                    Do While MyData.Read()

                        If DateDiff(DateInterval.Minute, CDate(MyData("datautc")), Now.ToUniversalTime) < 10 Then
                            CheckDuplicateHrd = SqlState.ExecSqlDuplicate
                        End If

                    Loop

                End If

            End If

            CloseDBLog()
            MyData = Nothing

        Catch ex As Exception
            CheckDuplicateHrd = SqlState.ExecSqlError
        End Try

    End Function

    ''' <summary>
    ''' Runs the caller's SQL text unchanged and returns the first result table. On a failed
    ''' connection, no result or an exception it returns an empty table named "mylog", never
    ''' Nothing.
    ''' </summary>
    Public Function SearchQsoInLog(ByVal ParQuery As String) As DataTable

        Dim TableQSO As New DataSet

        Try

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then

                Using ObjCmd As New OleDbCommand(ParQuery, ObjConDBLog)
                    Dim ObjData As New OleDbDataAdapter(ObjCmd)
                    ObjData.Fill(TableQSO, "mylog")
                    ObjData.Dispose()
                End Using

            End If

        Catch ex As Exception
            TableQSO = Nothing
        End Try

        If TableQSO Is Nothing OrElse TableQSO.Tables.Count = 0 Then Return New DataTable("mylog")
        Return TableQSO.Tables(0)

    End Function

    ''' <summary>
    ''' Returns one row with the earliest and latest DATAUTC. A log name containing "|" means all
    ''' logs, and any other name filters by logname. With no matching rows, both aggregates come
    ''' back as database nulls, not as a missing row.
    ''' </summary>
    Public Function GetMinMaxDateFromLog(ByVal strLogName As String) As DataTable

        Dim dtMyLogDate As New DataSet
        Try
            Dim strSql As String = ""
            If strLogName.Contains("|") Then
                strSql = "SELECT MIN([DATAUTC]),MAX([DATAUTC]) FROM mylog"
            Else
                strSql = "SELECT MIN([DATAUTC]),MAX([DATAUTC]) FROM mylog WHERE logname=" & CTsql(strLogName) & ""
            End If

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Using ObjCmd As New OleDbCommand(strSql, ObjConDBLog)
                    Dim ObjData As New OleDbDataAdapter(ObjCmd)
                    ObjData.Fill(dtMyLogDate, "mylog")
                    ObjData.Dispose()
                End Using
            End If

        Catch ex As Exception
            dtMyLogDate = Nothing
        End Try
        If dtMyLogDate Is Nothing OrElse dtMyLogDate.Tables.Count = 0 Then Return New DataTable("mylog")
        Return dtMyLogDate.Tables(0)

    End Function

    ''' <summary>
    ''' Appends one line to the named file in a FilesLog folder under the application's startup
    ''' path, creating the folder and file first if needed. Failures are swallowed, so a failed log
    ''' write never reaches the caller.
    ''' </summary>
    Private Sub WriteErrorLog(ByVal errore As String, ByVal filename As String)

        Try

            Dim Errorstr As String
            Dim filepath As String = Application.StartupPath & "\FilesLog\"

            If Directory.Exists(filepath) = False Then
                Directory.CreateDirectory(filepath)
            End If
            Errorstr = filepath & filename
            If File.Exists(Errorstr) = False Then
                File.Create(Errorstr).Close()
            End If
            Dim fInfo As New FileInfo(Errorstr)
            Dim fStream As StreamWriter = fInfo.AppendText
            fStream.WriteLine(errore)
            fStream.Flush()
            fStream.Close()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Counts array elements that contain both "CALL" and "QSO_DATE" anywhere in their text, so it
    ''' gives the number of ADIF records only when each element holds one whole record. A null
    ''' element raises an exception that ends the count early, and the partial total is returned.
    ''' </summary>
    Public Function GetNumAdi(ByVal Ar() As String) As Integer
        Dim Risultato As Integer = 0
        Try
            For I As Integer = 0 To Ar.Length - 1
                If Ar(I).Contains("CALL") And Ar(I).Contains("QSO_DATE") Then
                    Risultato = Risultato + 1
                End If
            Next
        Catch ex As Exception
        End Try
        Return Risultato
    End Function

    ''' <summary>
    ''' Returns the PROGRAMID value trimmed and uppercased: for
    ''' "&lt;PROGRAMID:6&gt;Logger&lt;EOH&gt;" the text after the tag is "6&gt;Logger&lt;EOH&gt;",
    ''' "&gt;" is at 1 so the value starts at 2, "&lt;" is at 8 so the length is 6, giving "LOGGER".
    ''' </summary>
    Public Function NomeAdif(ByVal arg As String) As String
        Dim Risultato As String = ""
        Try
            Dim ipos As Int16 = 0
            Dim ipos2 As Int16 = 0
            If arg.Contains("PROGRAMID:") Then
                ' Positions are Int16, so a tag found past 32767 characters makes CShort overflow,
                ' and the catch returns "".
                ipos = CShort(arg.IndexOf("PROGRAMID:") + 10)
                Dim val1 As String = arg.Substring(ipos)
                ipos = CShort(val1.IndexOf(">") + 1)
                ' With no "<" after the value, IndexOf gives -1 and the length goes negative, so
                ' Substring throws and the result is "".
                ipos2 = CShort(val1.IndexOf("<") - ipos)
                Risultato = (val1.Substring(ipos, ipos2)).Trim.ToUpper
            End If

        Catch ex As Exception
        End Try
        Return Risultato
    End Function

End Class
