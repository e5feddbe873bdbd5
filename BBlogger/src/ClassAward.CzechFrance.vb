' Looks up regional award references and reference lists for several European countries in award
' databases over OLE DB. Each querying method opens the shared ObjConDBAward connection for a
' named database through OpenConnToDBAward. If that call reports ExecSqlOK, the method runs SQL
' either into a DataTable through FillNewDatSet or through a data reader, then closes the
' connection before returning. Exceptions are caught and discarded, so callers get an empty table,
' list or string instead of an error. The zip-code lookups scan whole tables and test the numeric
' postal code against each row's from_zip to to_zip range; single-value lookups funnel through
' GetResultFromEURA; Get_EUCC_FromAwards works from award fields already stored on a QSO.
Imports System.Data.OleDb
Partial Public Class ClassAward

    'COUNTIES CZECH 
    Function GetDataTableCCA_OK() As DataTable
        ' Returned even when the connection cannot be opened or the query throws, so callers
        ' receive an empty table rather than Nothing.
        Dim DTQSO As New DataTable
        Try
            ' Reads the CCA_OK table from the "CCC" award database, while the other Czech lookups
            ' below use "europe".
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' DISTINCT collapses duplicate rows, and the aliases rename qth, regname and
                ' LOCATOR so the column headers read LOCATION, REGION and WWL.
                sql = "SELECT DISTINCT REF,qth as LOCATION,WCA,regname as [REGION],OKCODE,EURA,LOCATOR as WWL"
                sql &= " FROM CCA_OK ORDER BY REF asc"


                FillNewDatSet(sql, DTQSO)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTQSO
    End Function
    'EURA CZECH 
    Function GetDataTableEURA_Czech() As DataTable
        Dim DTQSO As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' This projection leaves out okcode, so DISTINCT yields one row per EURA, COUNTY
                ' and region combination.
                sql = "SELECT DISTINCT EURA,COUNTY,regname as [REGION]"
                sql &= " FROM czech ORDER BY COUNTY asc"
                FillNewDatSet(sql, DTQSO)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTQSO
    End Function
    'COUNTY CZECH 
    Function GetDataTable_Czech_Counties() As DataTable
        Dim DTQSO As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' okcode is exposed as REF; the same czech table also feeds the zip-code and eucc
                ' lookups below.
                sql = "SELECT DISTINCT okcode as REF,COUNTY,regname as [REGION],EURA"
                sql &= " FROM czech ORDER BY COUNTY asc"
                FillNewDatSet(sql, DTQSO)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTQSO
    End Function
    'get county from zip code Czech 
    Function GetCzechCountyfromZipCode(ParCap As String) As ArrayList
        ' On a match the list holds okcode, EURA and eucc as three trimmed strings in that order;
        ' it stays empty when no range matches, the lookup fails, or an exception is swallowed.
        Dim Liste As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' All rows are read because the match is a numeric range test done in code, not in
                ' SQL.
                Dim sql As String = "SELECT * FROM czech"
                Dim ZipFrom As Integer = 0
                Dim ZipTo As Integer = 0
                Dim ZipCodeNumber As Integer = 0
                ' Val reads the leading number and skips blanks, so "110 00" becomes 11000, while
                ' text without a leading digit becomes 0.
                Dim _CAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            ' A dash after the first character marks a split code; Remove(2, 1)
                            ' drops the third character, so "12-345" becomes "12345" and Val gives
                            ' 12345.
                            If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                ZipFrom = Val(MyReader("from_zip").ToString.Remove(2, 1))
                            Else
                                ZipFrom = Val(MyReader("from_zip"))
                            End If
                            If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                ZipTo = Val(MyReader("to_zip").ToString.Remove(2, 1))
                            Else
                                ZipTo = Val(MyReader("to_zip"))
                            End If
                            ' Looping from ZipFrom to ZipTo amounts to testing ZipFrom <= _CAP <=
                            ' ZipTo. If ZipFrom is larger than ZipTo, the body never runs.
                            ' Example: for a range of 11000 to 19999 and a _CAP of 11000, the
                            ' first pass matches.
                            For ZipCodeNumber = ZipFrom To ZipTo
                                If ZipCodeNumber = _CAP Then
                                    Liste.Add((MyReader("okcode") & "").Trim)
                                    Liste.Add((MyReader("EURA") & "").Trim)
                                    Liste.Add((MyReader("eucc") & "").Trim)
                                    ' Exit While leaves both loops, so the first matching row in
                                    ' reader order wins and at most one triple is added.
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                ' The reader is closed before the connection it was opened on.
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return Liste
    End Function
    'get county from EUCC code Czech 
    Function GetCzechCountyfromEUCC(ParEUCC As String) As ArrayList
        ' Returns okcode then EURA from the first row whose eucc equals ParEUCC, or an empty list
        ' when nothing matches or an exception is caught.
        Dim Liste As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' Doubling single quotes keeps an apostrophe in ParEUCC inside the SQL string
                ' literal.
                Dim sql As String = "SELECT distinct okcode,eura FROM czech where eucc ='" & Replace(ParEUCC, "'", "''") & "'"

                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            Liste.Add((MyReader("okcode") & "").Trim)
                            Liste.Add((MyReader("EURA") & "").Trim)
                            ' Exit While on the first pass means only the first DISTINCT row is
                            ' used, even if several okcode and eura pairs share the same eucc.
                            Exit While
                        End While
                    End If
                End If
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return Liste
    End Function
    'Denmark DIA
    Function GetDataTableDIA() As DataTable
        Dim DTQSO As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' The bracketed alias lets the display header [DIA Reference] contain a space.
                Dim sql As String = "SELECT DISTINCT reference as [DIA Reference],Name as Island,IOTA"
                sql &= " FROM dia ORDER BY reference asc"
                FillNewDatSet(sql, DTQSO)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTQSO
    End Function
    'get eucc from zip code Denmark 
    Function GetDenMarkEUCCfromZipCode(ParCap As String) As ArrayList
        ' Runs the same range scan as the Czech version but on the denmark table, and returns EURA
        ' then eucc; the list is empty when no range matches.
        Dim Liste As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT * FROM denmark"
                Dim ZipFrom As Integer = 0
                Dim ZipTo As Integer = 0
                Dim ZipCodeNumber As Integer = 0
                Dim _CAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                ZipFrom = Val(MyReader("from_zip").ToString.Remove(2, 1))
                            Else
                                ZipFrom = Val(MyReader("from_zip"))
                            End If
                            If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                ZipTo = Val(MyReader("to_zip").ToString.Remove(2, 1))
                            Else
                                ZipTo = Val(MyReader("to_zip"))
                            End If
                            ' The same inclusive range test applies: the first row whose range
                            ' holds _CAP ends the scan.
                            For ZipCodeNumber = ZipFrom To ZipTo
                                If ZipCodeNumber = _CAP Then
                                    Liste.Add((MyReader("EURA") & "").Trim)
                                    Liste.Add((MyReader("eucc") & "").Trim)
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return Liste
    End Function
    'EURA - EUCC DENMARK
    Function GetDataTableEURA_Denmark(ByVal IsEUCC As Boolean) As DataTable
        Dim DTAward As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' IsEUCC only swaps the leading column and the sort key; both branches return the
                ' same four columns.
                If IsEUCC Then
                    sql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM denmark ORDER BY eucc asc"
                Else
                    sql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM denmark ORDER BY eura asc"
                End If

                FillNewDatSet(sql, DTAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTAward
    End Function
    'get county from zip code ESTONIA 
    Function GetEstoniaEUCCfromZipCode(ParCap As String) As ArrayList
        Dim Liste As New ArrayList
        Try
            ' Estonia data is read from the "mia" database, not from "europe" like the other
            ' zip-code lookups.
            If OpenConnToDBAward("mia") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT * FROM estonia"
                Dim ZipFrom As Integer = 0
                Dim ZipTo As Integer = 0
                Dim ZipCodeNumber As Integer = 0
                Dim _CAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                ZipFrom = Val(MyReader("from_zip").ToString.Remove(2, 1))
                            Else
                                ZipFrom = Val(MyReader("from_zip"))
                            End If
                            If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                ZipTo = Val(MyReader("to_zip").ToString.Remove(2, 1))
                            Else
                                ZipTo = Val(MyReader("to_zip"))
                            End If
                            For ZipCodeNumber = ZipFrom To ZipTo
                                If ZipCodeNumber = _CAP Then

                                    ' Returns EURA then eucc, the same layout as the Denmark and
                                    ' Finland lookups.
                                    Liste.Add((MyReader("EURA") & "").Trim)
                                    Liste.Add((MyReader("eucc") & "").Trim)
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return Liste
    End Function
    'EURA - EUCC ESTONIA
    Function GetDataTableEURA_Estonia(ByVal IsEUCC As Boolean) As DataTable
        Dim DTAward As New DataTable
        Try
            If OpenConnToDBAward("mia") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' Same two-ordering pattern as the Denmark table, read from the estonia table in
                ' the "mia" database.
                If IsEUCC Then
                    sql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM estonia ORDER BY eucc asc"
                Else
                    sql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM estonia ORDER BY eura asc"
                End If

                FillNewDatSet(sql, DTAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTAward
    End Function
    'EUCC NUMBERS FOR IOTA AWARD
    Function GetDataTableEUCC(ParCodedxcc As Short) As DataTable
        Dim DTAward As New DataTable
        Try
            If OpenConnToDBAward("MIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT DISTINCT REFERENCE,DESCRIPTION,PFX"
                ' ParCodedxcc is a Short, so concatenating it yields a plain integer literal that
                ' needs no quoting.
                sql &= " FROM EUCC where code=" & ParCodedxcc & " ORDER BY REFERENCE asc"

                FillNewDatSet(sql, DTAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTAward
    End Function
    'EURA NUMBERS REF.
    Function GetDataTableEURA(ParCodedxcc As Short, ParWpx As String) As DataTable
        Dim DTAward As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT DISTINCT EURA,regname as [REGION]"
                ' A positive ParCodedxcc filters by code; zero or a negative value returns the
                ' whole EURA table.
                If ParCodedxcc > 0 Then
                    ' Calls starting with IG9 or IH9 skip the code filter and return only the
                    ' EURA-021 row. Or evaluates both sides, and if ParWpx is Nothing this line
                    ' throws, which the Catch turns into an empty table.
                    If ParWpx.StartsWith("IG9") Or ParWpx.StartsWith("IH9") Then
                        sql &= " FROM EURA where eura='EURA-021'"
                    Else
                        sql &= " FROM EURA where code=" & ParCodedxcc & " ORDER BY EURA asc"
                    End If
                Else
                    sql &= " FROM EURA ORDER BY EURA asc"
                End If

                FillNewDatSet(sql, DTAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTAward
    End Function


    Function IsValidEURA(ParEura As String, ParDateQso As Date, Parmsg As Boolean) As Boolean
        ' Starts as True, so an unknown EURA, a failed connection or a swallowed exception all
        ' count as valid.
        Dim isvalid As Boolean = True
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT valid_from from EURA"
                sql &= " where eura='" & Replace(ParEura, "'", "''") & "'"
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' Every returned row is checked, so one row whose VALID_FROM is later than the
                    ' QSO date marks the EURA invalid; a null VALID_FROM sets no limit.
                    While MyReader.Read()
                        If Not IsDBNull(MyReader("VALID_FROM")) Then
                            ' The test is strictly earlier, so a QSO dated exactly at VALID_FROM
                            ' stays valid.
                            If ParDateQso < CDate(MyReader("VALID_FROM")) Then
                                isvalid = False
                            End If
                        End If
                    End While
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        ' The message box appears only when the caller asks for it and the result is False; the
        ' return value is the same either way.
        If Parmsg = True Then
            If isvalid = False Then
                ' The text comes from the resource key MsgDataNonValidaaward with " EURA"
                ' appended.
                MsgBox(BBL.GetResource("MsgDataNonValidaaward") & " EURA", MsgBoxStyle.Information)
            End If
        End If
        Return isvalid
    End Function

    'ANTARCTICA GET EURA
    Public Function GetAntarticaEURA(ParQso As ClassBBlogger.QSOLOG) As String
        Dim sql As String
        Dim ResultEURA As String = ""
        Try
            sql = "SELECT distinct eura FROM antarctica"
            ' The callsign is quoted through CTsql, and the QSO start date is passed through
            ' ToShortDateString and DTsql. The row matched must be for this call with a valid_from
            ' on or before that day.
            sql &= " where call=" & CTsql(ParQso.CALLSIGN) & " and valid_from <= " & DTsql(ParQso.DATAUTC_ON.ToShortDateString)
            ' If several rows match, GetResultFromEURA keeps the last one read.
            ResultEURA = GetResultFromEURA(sql, "EUROPE")
        Catch ex As Exception
        End Try
        Return ResultEURA
    End Function
    'GET EURA FROM ZIP _CODE
    Function GetEURAfromZipCode(ParCap As String, ParTable As String) As String
        ' General form of the zip scans: returns only the eura column of the first matching row of
        ' ParTable, or an empty string.
        Dim EURA As String = ""
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' ParTable is joined in as a table name, so it must name an award table that has
                ' from_zip, to_zip and eura columns.
                Dim sql As String = "SELECT * FROM " & ParTable
                Dim ZipFrom As Integer = 0
                Dim ZipTo As Integer = 0
                Dim ZipCodeNumber As Integer = 0
                Dim _CAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            ' A null bound is not parsed, so ZipFrom or ZipTo keeps the value from
                            ' the previous row, or 0 on the first row.
                            If Not IsDBNull(MyReader("from_zip")) Then
                                If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                    ZipFrom = Val(MyReader("from_zip").ToString.Remove(2, 1))
                                Else
                                    ZipFrom = Val(MyReader("from_zip"))
                                End If
                            End If
                            If Not IsDBNull(MyReader("to_zip")) Then
                                If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                    ZipTo = Val(MyReader("to_zip").ToString.Remove(2, 1))
                                Else
                                    ZipTo = Val(MyReader("to_zip"))
                                End If
                            End If

                            For ZipCodeNumber = ZipFrom To ZipTo
                                If ZipCodeNumber = _CAP Then
                                    ' NTV is given the column value and an empty-string default.
                                    EURA = NTV(MyReader("eura"), "")
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return EURA
    End Function

    'GET EURA FROM PREFIX SPAIN
    Function GetEURAfromPrefix(ParPrefix As String, ParTable As String) As String
        ' Matches the prefix column, with CTsql quoting the value, and leaves the connection work
        ' to GetResultFromEURA against "EUROPE".
        Dim sql As String = "SELECT eura FROM " & ParTable & " where prefix=" & CTsql(ParPrefix)
        Return GetResultFromEURA(sql, "EUROPE")
    End Function
    ''' <summary>
    ''' Shared runner for single-value lookups: ParQuery must return a column named eura, and ParDB
    ''' names the award database to open.
    ''' </summary>
    Public Function GetResultFromEURA(ParQuery As String, ParDB As String) As String
        Dim Euranumber As String = ""
        Try
            If OpenConnToDBAward(ParDB) = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(ParQuery, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' Each row overwrites Euranumber, so the value from the last row read is
                    ' returned; no rows leaves it empty.
                    While MyReader.Read()
                        Euranumber = MyReader("eura") & ""
                    End While
                End If
                ObjConDBAward.Close()
                MyReader = Nothing
            End If
        Catch ex As Exception
        End Try
        Return Euranumber
    End Function

    'GET EUCC FROM AWARDS
    Public Function Get_EUCC_FromAwards(ByVal ParQso As BBlogger.ClassBBlogger.QSOLOG) As String
        ' Stays empty unless an award field or the DXCC fallback yields a reference; any exception
        ' also resets it to empty.
        Dim reseucc As String = ""
        Try
            With ParQso.REF_AWD
                ' The case labels are DXCC codes from ParQso.CODEDXCC, grouped as the trailing
                ' comments name them.
                Select Case ParQso.CODEDXCC
                    Case 225, 248 'Italia
                        If .WAIP <> "" Then
                            ' Award values are stored as "[code]rest". Substring(1, IndexOf("]") -
                            ' 1) takes the text between the first character and the first "]", so
                            ' "[AB] name" gives "EUCC-IT-AB". A value without "]" makes the length
                            ' negative and throws into the Catch.
                            reseucc = "EUCC-IT-" & .WAIP.Substring(1, .WAIP.IndexOf("]") - 1)
                        End If
                    Case 63, 79, 214, 227 'France
                        If .DDFM <> "" Then reseucc = "EUCC-FR-" & .DDFM.Substring(1, .DDFM.IndexOf("]") - 1)
                    Case 230 'Germany
                        If .LDK <> "" Then reseucc = "EUCC-DE-" & .LDK.Substring(1, .LDK.IndexOf("]") - 1)
                    Case 21, 29, 32, 281 'Spain
                        If .TPEA <> "" Then reseucc = "EUCC-ES-" & .TPEA.Substring(1, .TPEA.IndexOf("]") - 1)
                    Case 269 'Poland
                        If .SP_POWIAT <> "" Then reseucc = "EUCC-PL-" & .SP_POWIAT.Substring(1, .SP_POWIAT.IndexOf("]") - 1)
                    Case 503 'Czech
                        ' Czech and Slovak award values are appended whole, with no bracket
                        ' stripping.
                        If .OK_COUNTIES_AWARD <> "" Then reseucc = "EUCC-CZ-" & .OK_COUNTIES_AWARD
                    Case 504 'Slovakia
                        If .SLOVENSKO <> "" Then reseucc = "EUCC-SK-" & .SLOVENSKO
                    Case 275 'Romania
                        ' Romania keeps the trimmed text before the first "-", so "AB - name"
                        ' gives "EUCC-RO-AB". Sweden makes the same cut without Trim. A value with
                        ' no "-" throws.
                        If .ROMANIA <> "" Then reseucc = "EUCC-RO-" & .ROMANIA.Substring(0, .ROMANIA.IndexOf("-")).Trim
                    Case 284 'Sweden
                        If .WASA <> "" Then reseucc = "EUCC-SE-" & .WASA.Substring(0, .WASA.IndexOf("-"))
                    Case 209 'Belgium
                        If .WABP <> "" Then reseucc = "EUCC-BE-" & .WABP.Substring(1, .WABP.IndexOf("]") - 1)
                End Select
            End With

            ' The fallback runs only when no award field produced a value. Codes 21, 63, 79 and
            ' 248 appear in both lists, so for them it covers an empty award field.
            If reseucc = "" Then
                Select Case ParQso.CODEDXCC
                    Case 5, 12, 21, 63, 64, 65, 69, 79, 84, 89, 91, 96, 106, 114, 122, 141, 149, 162, 169, 172, 175, 180, 205, 213, 222, 233, 237, 248, 250, 256, 257, 274, 277, 283, 298, 453, 508, 509, 516, 517, 518, 519, 520 'MIA
                        ' The DXCC entries are resolved for the callsign as of the QSO start time.
                        ' The first entry with the same DXCC code and a dash in its EUCC is taken.
                        Dim ListDxcc As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(ParQso.CALLSIGN, ParQso.DATAUTC_ON)
                        For Each MyDx As ClassDXCC.DXCC In ListDxcc
                            If MyDx.CODEDXCC = ParQso.CODEDXCC Then
                                If MyDx.EUCC.Contains("-") Then
                                    reseucc = MyDx.EUCC
                                    Exit For
                                End If
                            End If
                        Next
                        ListDxcc = Nothing
                End Select
            End If

        Catch ex As Exception
            ' Any failure, such as a malformed award string, yields an empty string instead of
            ' propagating.
            reseucc = ""
        End Try

        Return reseucc
    End Function
    'get eucc from zip code Finland
    Function GetFinlandEUCCfromZipCode(ParCap As String) As ArrayList
        ' Finland counterpart of the Denmark lookup: scans the finland table and returns EURA then
        ' eucc for the first range that contains the numeric ParCap.
        Dim Liste As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT * FROM finland"
                Dim ZipFrom As Integer = 0
                Dim ZipTo As Integer = 0
                Dim ZipCodeNumber As Integer = 0
                Dim _CAP As Integer = Val(ParCap)
                Dim MyReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyReader.HasRows Then
                        While MyReader.Read()
                            If MyReader("from_zip").ToString.IndexOf("-") > 0 Then
                                ZipFrom = Val(MyReader("from_zip").ToString.Remove(2, 1))
                            Else
                                ZipFrom = Val(MyReader("from_zip"))
                            End If
                            If MyReader("to_zip").ToString.IndexOf("-") > 0 Then
                                ZipTo = Val(MyReader("to_zip").ToString.Remove(2, 1))
                            Else
                                ZipTo = Val(MyReader("to_zip"))
                            End If
                            For ZipCodeNumber = ZipFrom To ZipTo
                                If ZipCodeNumber = _CAP Then
                                    Liste.Add((MyReader("EURA") & "").Trim)
                                    Liste.Add((MyReader("eucc") & "").Trim)
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                If MyReader IsNot Nothing Then MyReader.Close()
                ObjConDBAward.Close()

            End If

        Catch ex As Exception

        End Try
        Return Liste
    End Function
    'DataTable EURA - EUCC FINLAND
    Function GetDataTableEURA_Finland(ByVal IsEUCC As Boolean) As DataTable
        Dim DTAward As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' Same choice of leading column and sort order as the Denmark and Estonia tables,
                ' read from the finland table.
                If IsEUCC Then
                    sql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM finland ORDER BY eucc asc"
                Else
                    sql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    sql &= " FROM finland ORDER BY eura asc"
                End If

                FillNewDatSet(sql, DTAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTAward
    End Function
    'France EURA
    Public Function GetFranceEURA(ParDDFM As String) As String
        Dim sql As String
        Dim ResultEURA As String = ""
        Try
            sql = "SELECT distinct eura FROM francia"
            ' ParDDFM is expected as "[depnr]...", and the bracketed part is matched against
            ' depnr. A value without "]" throws, and an empty string is returned.
            sql &= " where depnr=" & CTsql(ParDDFM.Substring(1, ParDDFM.IndexOf("]") - 1))
            ResultEURA = GetResultFromEURA(sql, "EUROPE")
        Catch ex As Exception
        End Try
        Return ResultEURA
    End Function

    'DataTable FRANCE - DDFM 
    Function GetDataTableDDFM(ParDxccCode As Short) As DataTable
        Dim DTDDFM As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                sql = "SELECT distinct depnr,department,region FROM francia"
                ' A positive code filters the departments; otherwise only the rows with code 227
                ' or 214 are listed.
                If ParDxccCode > 0 Then
                    sql &= " where code=" & ParDxccCode
                Else
                    sql &= " where code=227 or code=214"
                End If
                sql &= " ORDER BY depnr asc"
                FillNewDatSet(sql, DTDDFM)
                ' Headers are renamed by position, so they depend on the SELECT order of depnr,
                ' department and region. If fewer than three columns came back, the rename throws
                ' and the Catch returns the table as it stands.
                If DTDDFM IsNot Nothing Then
                    DTDDFM.Columns(0).ColumnName = "Nr°"
                    DTDDFM.Columns(1).ColumnName = "Departement"
                    DTDDFM.Columns(2).ColumnName = "Province"
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DTDDFM
    End Function


End Class
