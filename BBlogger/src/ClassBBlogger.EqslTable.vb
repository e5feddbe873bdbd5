' Records QSL confirmation details for a logged contact in the eqsl table, keyed by the contact's
' ID in column eid. One function inserts a full row of eQSL, LoTW, dates and Club Log fields taken
' from a QSOLOG and returns a SqlState. The other sets a single online-log flag, updating an
' existing row or inserting a new row with only that flag. Both build SQL text by concatenation
' and handle errors without throwing.
#Region "Imports"
Imports System
#End Region

Partial Public Class ClassBBlogger

    Public Function Inserimento_EQSL_LOTW(ByVal ParQso As QSOLOG) As SqlState
        ' Starts as unknown and is replaced by the execution result, or by ExecSqlError if
        ' building or running the statement throws.
        Inserimento_EQSL_LOTW = SqlState.ExecSqlUnknow
        Try
            Dim Sql As String = ""
            Sql = "INSERT INTO eqsl ("
            Sql = Sql & "eid,"
            Sql = Sql & "eqsls,"
            Sql = Sql & "eqslr,"
            Sql = Sql & "lotwqsls,"
            Sql = Sql & "lotwqslr,"
            Sql = Sql & "dateqsls,"
            Sql = Sql & "dateqslr,"
            Sql = Sql & "ClubLogQslr"
            Sql = Sql & ") values ("
            Sql = Sql & ParQso.ID & ","
            ' Single quotes are doubled so a value such as O'Neil stays inside its SQL string
            ' literal.
            Sql = Sql & "'" & Replace(ParQso.eQsls, "'", "''") & "',"
            Sql = Sql & "'" & Replace(ParQso.eQslr, "'", "''") & "',"
            Sql = Sql & "'" & Replace(ParQso.LotwQsls, "'", "''") & "',"
            Sql = Sql & "'" & Replace(ParQso.LotwQslr, "'", "''") & "',"
            ' A year of 1948 or earlier is stored as NULL, so a default DateTime (year 1) becomes
            ' NULL.
            If ParQso.DateQSLs.Year > 1948 Then
                Sql = Sql & DTsql(ParQso.DateQSLs) & ","
            Else
                Sql = Sql & "NULL,"
            End If
            If ParQso.DateQSLr.Year > 1948 Then
                Sql = Sql & DTsql(ParQso.DateQSLr) & ","
            Else
                Sql = Sql & "NULL,"
            End If
            Sql = Sql & "'" & Replace(ParQso.ClubLogQslr, "'", "''") & "')"

            Inserimento_EQSL_LOTW = ExecSqlOnDBLog(Sql)
        Catch EX As Exception
            Inserimento_EQSL_LOTW = SqlState.ExecSqlError
        End Try
    End Function

    Public Sub UpdateLogOnLine(ByVal ParId As Integer, ByVal tipo As String)
        Try
            Dim Sqlop As String = ""
            Dim r1 As OleDb.OleDbDataReader = Nothing

            Sqlop = "SELECT * FROM eqsl WHERE eid=" & ParId & ""

            ' The reader only decides between UPDATE (a row for this eid exists) and INSERT (no
            ' row yet).
            If OpenReaderOnDataBase(Sqlop, r1) = SqlState.ExecSqlOk Then
                If r1.HasRows Then
                    If tipo = "HRDLOG" Then
                        Sqlop = "UPDATE eqsl SET hrdnet='Y' where eid=" & ParId & ""
                    ElseIf tipo = "ENZOLOG" Then
                        Sqlop = "UPDATE eqsl SET enzolog='Y' where eid=" & ParId & ""
                    ElseIf tipo = "CLUBLOG" Then
                        Sqlop = "UPDATE eqsl SET clublog='Y' where eid=" & ParId & ""
                    End If
                Else
                    If tipo = "HRDLOG" Then
                        Sqlop = "INSERT INTO eqsl (eid,hrdnet) values (" & ParId & ",'Y')"
                    ElseIf tipo = "ENZOLOG" Then
                        Sqlop = "INSERT INTO eqsl (eid,enzolog) values (" & ParId & ",'Y')"
                    ElseIf tipo = "CLUBLOG" Then
                        Sqlop = "INSERT INTO eqsl (eid,clublog) values (" & ParId & ",'Y')"
                    End If
                End If
                ExecSqlOnDBLog(Sqlop)
            End If
            ' Runs whether or not the reader opened; the catch closes again and ignores any
            ' further error.
            CloseDBLog()
        Catch ex As Exception
            Try
                CloseDBLog()
            Catch
            End Try
        End Try

    End Sub

End Class
