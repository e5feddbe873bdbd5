' Stands in for the Microsoft Jet SQL engine behind System.Data.OleDb: translates the Jet SQL that the
' programs' own statements use into SQLite's dialect, and gives SQLite the Jet functions it lacks
' (Left, Right, Year, Month, Day, Hour, Minute, IsDate).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Jet's TOP n also returns every row tied with the last one on the ORDER BY, but LIMIT n here
    ''' stops at exactly n rows. A PERCENT after the number is left in the statement, not turned
    ''' into a share of the rows.
    ''' </summary>
    Friend NotInheritable Class JetSql

        Private Shared ReadOnly TokenPattern As New Regex("'(?:[^']|'')*'|""(?:[^""]|"""")*""|#[^#]*#|\[[^\]]*\]|\w+|\s+|.", RegexOptions.Singleline)

        Friend Shared Sub RegisterFunctions()
            For Each f In {GetType(JetLeft), GetType(JetRight), GetType(JetYear), GetType(JetMonth), GetType(JetDay), GetType(JetHour), GetType(JetMinute), GetType(JetIsDate)}
                SqliteFunction.RegisterFunction(f)
            Next
        End Sub

        Friend Shared Function Translate(sql As String) As String
            Dim t As New List(Of String)
            For Each m As Match In TokenPattern.Matches(If(sql, ""))
                t.Add(m.Value)
            Next
            Dim w As New List(Of Integer)   ' indexes of the tokens that are not blanks
            For i = 0 To t.Count - 1
                If t(i).Trim().Length > 0 Then w.Add(i)
            Next
            If w.Count = 0 Then Return sql
            For k = 0 To w.Count - 1
                Dim i = w(k), s = t(i)
                If s.StartsWith("""") Then
                    t(i) = "'" & s.Substring(1, s.Length - 2).Replace("""""", """").Replace("'", "''") & "'"
                ElseIf s.StartsWith("#") AndAlso s.Length > 2 Then
                    Dim d As Date
                    If Date.TryParse(s.Trim("#"c), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then t(i) = "'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                ElseIf s = "&" Then
                    t(i) = "||"
                ElseIf s.ToUpperInvariant() = "GROUP" AndAlso (k + 1 >= w.Count OrElse t(w(k + 1)).ToUpperInvariant() <> "BY") Then
                    t(i) = "[GROUP]"   ' a column named GROUP
                ElseIf Char.IsDigit(s(0)) AndAlso Regex.IsMatch(s, "[A-Za-z_]") Then
                    t(i) = "[" & s & "]"   ' a table name such as 9A_COTA
                ElseIf k + 1 < w.Count AndAlso t(w(k + 1)) = "(" Then
                    Select Case s.ToUpperInvariant()
                        Case "UCASE" : t(i) = "upper"
                        Case "LCASE" : t(i) = "lower"
                        Case "LEN" : t(i) = "length"
                        Case "MID" : t(i) = "substr"
                        Case "LEFT" : t(i) = "jetleft"
                        Case "RIGHT" : t(i) = "jetright"
                    End Select
                End If
            Next
            Dim u = Function(k As Integer) If(k < w.Count, t(w(k)).ToUpperInvariant(), "")
            Dim depth As New List(Of Integer)   ' bracket depth of each significant token
            Dim dd = 0
            For k = 0 To w.Count - 1
                If t(w(k)) = ")" Then dd -= 1
                depth.Add(dd)
                If t(w(k)) = "(" Then dd += 1
            Next
            Dim find = Function(word As String, from As Integer) As Integer
                           For k = from To w.Count - 1
                               If depth(k) = 0 AndAlso u(k) = word Then Return k
                           Next
                           Return -1
                       End Function
            Dim text = Function(a As Integer, b As Integer) As String   ' significant tokens a..b-1 with their blanks
                           If a >= b Then Return ""
                           Dim sb As New StringBuilder()
                           For i = w(a) To w(b - 1)
                               sb.Append(t(i))
                           Next
                           Return sb.ToString()
                       End Function
            Dim last = w.Count
            If u(last - 1) = ";" Then last -= 1
            Select Case u(0)
                Case "SELECT"
                    Dim top = find("TOP", 1)
                    If top > 0 AndAlso top <= 2 Then
                        Dim n = t(w(top + 1))
                        t(w(top)) = "" : t(w(top + 1)) = ""
                        Return text(0, last) & " LIMIT " & n
                    End If
                Case "DELETE"
                    Dim from = find("FROM", 1)
                    For k = 1 To from - 1
                        t(w(k)) = ""
                    Next
                Case "UPDATE"
                    Dim setK = find("SET", 1)
                    Dim whereK = find("WHERE", setK + 1)
                    If whereK < 0 Then whereK = last
                    ' SQLite takes no table name before the column that SET assigns.
                    For k = setK + 1 To whereK - 1
                        If (k = setK + 1 OrElse (t(w(k - 1)) = "," AndAlso depth(k - 1) = 0)) AndAlso u(k + 1) = "." Then t(w(k)) = "" : t(w(k + 1)) = ""
                    Next
                    Dim joinK = find("JOIN", 1)
                    If joinK > 0 AndAlso joinK < setK Then
                        ' UPDATE a INNER JOIN b ON c SET x WHERE y  ->  UPDATE a SET x FROM b WHERE (c) AND (y)
                        Dim kindK = If(u(joinK - 1) = "INNER" OrElse u(joinK - 1) = "LEFT" OrElse u(joinK - 1) = "RIGHT", joinK - 1, joinK)
                        Dim onK = find("ON", joinK)
                        Dim result = "UPDATE " & text(1, kindK) & " SET " & text(setK + 1, whereK) & " FROM " & text(joinK + 1, onK) & " WHERE (" & text(onK + 1, setK) & ")"
                        If whereK < last Then result &= " AND (" & text(whereK + 1, last) & ")"
                        Return result
                    End If
                Case "CREATE"
                    For k = 2 To w.Count - 1
                        If u(k) = "COUNTER" OrElse u(k) = "AUTOINCREMENT" Then
                            t(w(k)) = "INTEGER PRIMARY KEY AUTOINCREMENT"
                            If u(k + 1) = "PRIMARY" AndAlso u(k + 2) = "KEY" Then t(w(k + 1)) = "" : t(w(k + 2)) = ""
                        End If
                    Next
                Case "ALTER"
                    ' Jet's column type changes and primary keys: SQLite columns take any type, and
                    ' the tables already have their keys.
                    If find("ALTER", 1) > 0 OrElse find("PRIMARY", 1) > 0 Then Return "SELECT 0"
                Case "DROP"
                    Dim onK = find("ON", 1)
                    If u(1) = "INDEX" AndAlso onK > 0 Then Return text(0, onK)
            End Select
            Return String.Concat(t)
        End Function

        Private Shared Function AsDate(v As Object, ByRef d As Date) As Boolean
            If TypeOf v Is Date Then d = CDate(v) : Return True
            ' Strings are parsed with the invariant culture, not with the system's regional
            ' settings that Jet's date functions follow. A day-first text such as 25/12/2023
            ' therefore does not parse here, though it may in Jet on a day-first system.
            Return TypeOf v Is String AndAlso Date.TryParse(CStr(v), CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        End Function

        ''' <summary>
        ''' Only a Date, or a string that parses as one, yields a part. Anything else, a number
        ''' included, gives Null, whereas Jet's Year, Month, Day, Hour and Minute read a number as a
        ''' date serial.
        ''' </summary>
        Private Shared Function PartOf(v As Object, part As Func(Of Date, Integer)) As Object
            Dim d As Date
            If AsDate(v, d) Then Return part(d)
            Return Nothing
        End Function

        <SqliteFunction(Name:="JETLEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetLeft : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                If a(0) Is Nothing OrElse TypeOf a(0) Is DBNull Then Return Nothing
                Dim s = Convert.ToString(a(0), CultureInfo.InvariantCulture)
                Return s.Substring(0, Math.Min(s.Length, Convert.ToInt32(a(1))))
            End Function
        End Class

        <SqliteFunction(Name:="JETRIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetRight : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                If a(0) Is Nothing OrElse TypeOf a(0) Is DBNull Then Return Nothing
                Dim s = Convert.ToString(a(0), CultureInfo.InvariantCulture)
                Return s.Substring(s.Length - Math.Min(s.Length, Convert.ToInt32(a(1))))
            End Function
        End Class

        <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetYear : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Return PartOf(a(0), Function(d) d.Year)
            End Function
        End Class

        <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetMonth : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Return PartOf(a(0), Function(d) d.Month)
            End Function
        End Class

        <SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetDay : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Return PartOf(a(0), Function(d) d.Day)
            End Function
        End Class

        <SqliteFunction(Name:="HOUR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetHour : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Return PartOf(a(0), Function(d) d.Hour)
            End Function
        End Class

        <SqliteFunction(Name:="MINUTE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetMinute : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Return PartOf(a(0), Function(d) d.Minute)
            End Function
        End Class

        <SqliteFunction(Name:="ISDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetIsDate : Inherits SqliteFunction
            Public Overrides Function Invoke(a As Object()) As Object
                Dim d As Date
                ' Gives 1 or 0, while Jet's IsDate gives True, whose value in Jet is -1, or False.
                Return If(AsDate(a(0), d), 1, 0)
            End Function
        End Class

    End Class

End Namespace
