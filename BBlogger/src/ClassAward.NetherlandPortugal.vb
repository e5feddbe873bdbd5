Imports System.Data.OleDb
Partial Public Class ClassAward

    ''' <summary>
    ''' Scans every row of the netherlands table and returns the EURA then EUCC of the first row
    ''' whose zip range contains ParCap. If no row matches, if the connection does not open, or if
    ''' an exception is swallowed, the list is empty. Like the other lookups here, it opens the
    ''' shared ObjConDBAward, works on it and closes it on the success path. An exception skips the
    ''' Close call.
    ''' </summary>
    Public Function GetNetherlandEUCCfromZipCode(ByVal ParCap As String) As ArrayList
        Dim ListNetherland As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String
                Dim CurrentCoccDataReader As OleDbDataReader
                Dim valFromInt% = 0
                Dim valToInt% = 0
                Dim ParC% = 0
                ' Val reads leading digits and ignores blanks. "1012" and "1012 AB" both give
                ' 1012, and an empty string gives 0, which only matches a range that starts at 0.
                Dim ParCapInt As Integer = Val(ParCap)
                Sql = "SELECT * FROM netherlands"
                CurrentCoccDataReader = Nothing
                If OpenReaderOnDBAward(Sql, CurrentCoccDataReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If CurrentCoccDataReader.HasRows = True Then
                        While CurrentCoccDataReader.Read
                            ' IndexOf > 0 takes this branch only when a dash exists and is not the
                            ' first character. Remove(2, 1) then drops the third character, so
                            ' "12-34" becomes "1234" and gives 1234.
                            If CurrentCoccDataReader("from_zip").ToString.IndexOf("-") > 0 Then
                                valFromInt = Val(CurrentCoccDataReader("from_zip").ToString.Remove(2, 1))
                            Else
                                valFromInt = Val(CurrentCoccDataReader("from_zip"))
                            End If
                            If CurrentCoccDataReader("to_zip").ToString.IndexOf("-") > 0 Then
                                valToInt = Val(CurrentCoccDataReader("to_zip").ToString.Remove(2, 1))
                            Else
                                valToInt = Val(CurrentCoccDataReader("to_zip"))
                            End If
                            ' The loop walks every integer from the lower bound to the upper
                            ' bound, so its cost grows with the width of the range. When from_zip
                            ' is greater than to_zip it runs zero times and the row never matches.
                            For ParC = valFromInt To valToInt
                                If ParC = ParCapInt Then
                                    ' Appending "" turns a DBNull column into an empty string
                                    ' before Trim, so the list holds strings and never DBNull.
                                    ListNetherland.Add((CurrentCoccDataReader("EURA") & "").ToString.Trim())
                                    ListNetherland.Add((CurrentCoccDataReader("eucc") & "").ToString.Trim())
                                    ' Exit While stops at the first matching row, so the list
                                    ' holds either nothing or exactly two entries: index 0 is EURA
                                    ' and index 1 is EUCC.
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex2 As Exception
        End Try
        Return ListNetherland
    End Function


    ''' <summary>
    ''' IsEUCC decides both the leading column and the sort key. DISTINCT spans all four columns, so
    ''' one code with several names or regions appears once per combination. Because FillNewDatSet
    ''' sets its ByRef table to Nothing on failure, the caller may receive Nothing instead of an
    ''' empty table.
    ''' </summary>
    Public Function GetDataTableEURA_Netherland(IsEUCC As Boolean) As DataTable
        Dim dtb As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                'EUCC,REGNAME
                Dim Sql As String = ""
                If IsEUCC = True Then
                    Sql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    Sql = Sql & " FROM netherlands ORDER BY eucc asc"
                Else
                    Sql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    Sql = Sql & " FROM netherlands ORDER BY eura asc"
                End If
                FillNewDatSet(Sql, dtb)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dtb
    End Function

    ''' <summary>
    ''' With Parcode above 0, rows are limited to that code and to those still valid on Pardate,
    ''' where a NULL valid_until counts as open-ended. With Parcode of 0 or less, neither the code
    ''' filter nor the date filter applies. In both cases references of one character or less are
    ''' dropped.
    ''' </summary>
    Public Function GetDataTableWALA(Parcode As Short, Pardate As Date) As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT DISTINCT WALA_REF as [WALA Reference]"
                If Parcode > 0 Then
                    sql = sql & " FROM NORWAY where code=" & Parcode & " and"
                    ' DTsql(Pardate) is spliced into the text as the date literal, so the
                    ' comparison depends on the format it produces for this database.
                    sql = sql & " (valid_until >= " & DTsql(Pardate) & " or valid_until IS NULL) and len(WALA_REF) >1 ORDER BY wala_ref asc"
                Else
                    sql = sql & " FROM NORWAY where len(WALA_REF) >1 ORDER BY wala_ref asc"
                End If
                FillNewDatSet(sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' There is no Parcode &gt; 0 branch here, so the code filter always applies. A Parcode of 0
    ''' returns only rows stored with code 0.
    ''' </summary>
    Public Function GetDataTableWANCA(Parcode As Short, Pardate As Date) As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = "SELECT DISTINCT wanca_ref as [WANCA Reference],COMMUNE,TOWN"
                sql = sql & " FROM NORWAY where code=" & Parcode & " AND"
                sql = sql & " (valid_until >= " & DTsql(Pardate) & " or valid_until IS NULL) ORDER BY wanca_ref asc"
                FillNewDatSet(sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Reads every NORWAY row for the code and filters in VB. It picks the first row whose zip
    ''' equals ZipCode exactly and whose validity window contains Pardate. For WALA the result is
    ''' the bare reference; otherwise it is "[WANCA_REF] commune", the form GetReferenceWALA parses
    ''' back. If no row qualifies, the result is empty.
    ''' </summary>
    Public Function GetReferenceWALA_WANCA(Parcode As Short, Pardate As Date, ZipCode As String, ParType As tipoAward) As String
        Dim result As String = ""
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then

                Dim sql As String = "SELECT DISTINCT WALA_REF,WANCA_REF,commune,valid_from,valid_until,zip"
                sql = sql & " FROM NORWAY where code=" & Parcode
                Dim MyDatareader As OleDbDataReader = Nothing
                Dim IsValid As Boolean = False
                If OpenReaderOnDBAward(sql, MyDatareader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyDatareader.HasRows = True Then
                        While MyDatareader.Read
                            ' NTV is given "" as its default, so a NULL zip is compared as an
                            ' empty string and only matches an empty ZipCode.
                            If NTV(MyDatareader("zip"), "") = ZipCode Then
                                IsValid = True
                                ' Both bounds are inclusive. A Pardate equal to VALID_FROM or
                                ' VALID_UNTIL stays valid, and a NULL bound places no limit on
                                ' that side.
                                If Not IsDBNull(MyDatareader("VALID_FROM")) Then
                                    If Pardate < MyDatareader("VALID_FROM") Then IsValid = False
                                End If
                                If Not IsDBNull(MyDatareader("VALID_UNTIL")) Then
                                    If Pardate > MyDatareader("VALID_UNTIL") Then IsValid = False
                                End If
                                If IsValid = True Then
                                    If ParType = tipoAward.WALA Then
                                        result = NTV(MyDatareader("WALA_REF"), "")
                                    Else
                                        result = "[" & MyDatareader("WANCA_REF") & "] " & MyDatareader("commune")
                                    End If
                                    ' Only the first qualifying row in reader order is used. Later
                                    ' rows with the same zip are never looked at.
                                    Exit While
                                End If
                            End If
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Recovers the WANCA code from the "[code] commune" text built by GetReferenceWALA_WANCA and
    ''' returns the WALA reference stored for it.
    ''' </summary>
    Public Function GetReferenceWALA(ParWanca As String) As String
        Dim result As String = ""
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' The length argument IndexOf("]") - 1 equals the code length only when "[" is the
                ' first character. For "[AB] Town", the start is 1 and the length is 3 - 1 = 2,
                ' giving "AB". A missing "]" gives a negative length; Substring throws, the
                ' exception is caught, and the result is "".
                Dim myCode As String = ParWanca.Substring(ParWanca.IndexOf("[") + 1, ParWanca.IndexOf("]") - 1)
                Dim sql As String = "SELECT DISTINCT WALA_REF"
                sql = sql & " FROM NORWAY where wanca_ref=" & CTsql(myCode)
                Dim MyDatareader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sql, MyDatareader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If MyDatareader.HasRows = True Then
                        While MyDatareader.Read
                            ' If several rows share the WANCA code, each read overwrites result
                            ' and the last row read wins.
                            result = MyDatareader("WALA_REF")
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' REF&lt;&gt;'' leaves out rows whose REF is empty and also rows whose REF is NULL, because a
    ''' comparison with NULL is never true.
    ''' </summary>
    Public Function GetDataTableZWP() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = "SELECT distinct REF,NAME AS CASTLE,WCA,EURA,LOCATOR as WWL,CODEW,CODEP,PGA1 FROM ZWP"
                Sql = Sql & " WHERE REF<>'' ORDER BY REF asc"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' "not codep is null" removes only NULL codes. Rows whose codep is an empty string are still
    ''' listed.
    ''' </summary>
    Public Function GetDataTablePOWIAT() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = "SELECT distinct codep AS [CODE P],Powiat,Wojewodztwo,EURA,codew AS [CODE W],EUCC FROM POLAND"
                Sql = Sql & " where not codep is null ORDER BY codep asc"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Lists each voivodeship code once per distinct name and EURA pair, excluding NULL codes in
    ''' the same way as the POWIAT list.
    ''' </summary>
    Public Function GetDataTablePOLSKA() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = "SELECT distinct codew AS [CODE W],Wojewodztwo,EURA FROM POLAND"
                Sql = Sql & " where not codew is null ORDER BY codew asc"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    Public Function GetDataTableSPIA() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("MIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = ""
                Sql = Sql & "SELECT distinct REF_SPIA,"
                Sql = Sql & "DESCRIZIONE AS DESCRIPTION,IOTA,EURA FROM SPIA"
                Sql = Sql & " ORDER BY REF_SPIA ASC"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' DISTINCT covers both PGA pairs, so one pga1 value appears once for each different second
    ''' reference or name stored with it.
    ''' </summary>
    Public Function GetDataTablePGA() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = "SELECT distinct PGA1 AS [PGA(1)],G_NAME1 AS [Gmina(1)],"
                Sql = Sql & "PGA2 AS [PGA(2)],G_NAME2 AS [Gmina(2)]"
                Sql = Sql & " from poland where not pga1 is null order by pga1 asc"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Unlike the Netherlands lookup, this does not stop at the first match. Every POLAND row whose
    ''' range contains ParCap adds one entry, so the list can hold several strings.
    ''' </summary>
    Public Function GetZipInfoPolonia(ParCap As Integer) As ArrayList
        Dim myListPolonia As New ArrayList
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim CurrentZipReader As OleDbDataReader = Nothing
                Dim Sql As String = String.Empty
                Sql = "SELECT * FROM POLAND"

                Dim fromInt% = 0
                Dim ToInt% = 0
                Dim C% = 0
                Dim result As String = ""
                If OpenReaderOnDBAward(Sql, CurrentZipReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If CurrentZipReader.HasRows Then
                        While CurrentZipReader.Read
                            ' Replace removes every dash before Val, so "00-950" becomes "00950"
                            ' and gives 950. A NULL bound becomes "" and gives 0.
                            fromInt = Val(NTV(CurrentZipReader("from_zip"), "").ToString.Replace("-", ""))
                            ToInt = Val(NTV(CurrentZipReader("to_zip"), "").ToString.Replace("-", ""))
                            For C = fromInt To ToInt
                                If C = ParCap Then
                                    ' result is rebuilt from scratch on each match. Each entry has
                                    ' ten fields in a fixed order, and each field ends with "|".
                                    ' Splitting on "|" therefore yields eleven parts, and the last
                                    ' part is empty.
                                    result = NTV(CurrentZipReader("codew"), "") & "|"
                                    result = result & NTV(CurrentZipReader("codep"), "") & "|"
                                    result = result & NTV(CurrentZipReader("powiat"), "") & "|"
                                    result = result & NTV(CurrentZipReader("wojewodztwo"), "") & "|"
                                    result = result & NTV(CurrentZipReader("pga1"), "") & "|"
                                    result = result & NTV(CurrentZipReader("g_name1"), "") & "|"
                                    result = result & NTV(CurrentZipReader("pga2"), "") & "|"
                                    result = result & NTV(CurrentZipReader("g_name2"), "") & "|"
                                    result = result & NTV(CurrentZipReader("eura"), "") & "|"
                                    result = result & NTV(CurrentZipReader("eucc"), "") & "|"
                                    myListPolonia.Add(result)
                                End If
                            Next
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return myListPolonia
    End Function
    ''' <summary>
    ''' ParCriterio is placed after "where" as raw SQL, so the caller must pass a complete
    ''' condition. Entries use the same ten-field, pipe-terminated layout as GetZipInfoPolonia, and
    ''' every returned row is included.
    ''' </summary>
    Public Function GetInfoPoloniaFromPGA(ParCriterio As String) As ArrayList
        Dim myListPolonia As New ArrayList
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim CurrentZipReader As OleDbDataReader = Nothing
                Dim Sql As String = String.Empty
                Sql = "SELECT * FROM POLAND where " & ParCriterio
                Dim result As String = ""
                If OpenReaderOnDBAward(Sql, CurrentZipReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If CurrentZipReader.HasRows Then
                        While CurrentZipReader.Read
                            result = NTV(CurrentZipReader("codew"), "") & "|"
                            result = result & NTV(CurrentZipReader("codep"), "") & "|"
                            result = result & NTV(CurrentZipReader("powiat"), "") & "|"
                            result = result & NTV(CurrentZipReader("wojewodztwo"), "") & "|"
                            result = result & NTV(CurrentZipReader("pga1"), "") & "|"
                            result = result & NTV(CurrentZipReader("g_name1"), "") & "|"
                            result = result & NTV(CurrentZipReader("pga2"), "") & "|"
                            result = result & NTV(CurrentZipReader("g_name2"), "") & "|"
                            result = result & NTV(CurrentZipReader("eura"), "") & "|"
                            result = result & NTV(CurrentZipReader("eucc"), "") & "|"
                            myListPolonia.Add(result)
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return myListPolonia
    End Function
    ''' <summary>
    ''' DISTINCT spans EURA, EUCC and region, so an EURA value linked to several EUCC codes or
    ''' regions is listed once per combination.
    ''' </summary>
    Public Function GetDataTableEURA_Portugal() As DataTable
        Dim dtb As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = ""
                Sql = "SELECT DISTINCT EURA,EUCC,regname as [REGION]"
                Sql = Sql & " FROM portugal ORDER BY eura asc"
                FillNewDatSet(Sql, dtb)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dtb
    End Function

    ''' <summary>
    ''' When CODEDXCC is 0, the result is a single-column list of every non-empty DIP or PIP, with
    ''' no date or code filter. Otherwise it returns only rows for that code that are still valid at
    ''' DATAUTC_ON, plus description, IOTA and EURA. ISDIP picks which of DIP and PIP comes first,
    ''' is required to be non-empty, and sets the sort order.
    ''' </summary>
    Public Function GetDataTablePORTUGAL(ParQso As BBlogger.ClassBBlogger.QSOLOG, ISDIP As Boolean) As DataTable
        Dim dtb As New DataTable
        Try
            If OpenConnToDBAward("MIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = ""
                If ParQso.CODEDXCC = 0 Then
                    If ISDIP Then
                        Sql = "SELECT distinct DIP FROM PIPDIP where DIP <>''"
                    Else
                        Sql = "SELECT distinct PIP FROM PIPDIP where PIP <>''"
                    End If
                Else
                    If ISDIP Then
                        Sql = "SELECT distinct DIP,PIP,"
                        Sql = Sql & "DESCRIZIONE AS DESCRIPTION,IOTA,EURA FROM PIPDIP where"
                        Sql = Sql & " (valid_until >= " & DTsql(ParQso.DATAUTC_ON) & " or valid_until IS NULL)"
                        Sql = Sql & " AND code=" & ParQso.CODEDXCC & " and DIP <>''  ORDER BY DIP ASC"
                    Else
                        Sql = "SELECT distinct PIP,DIP,"
                        Sql = Sql & "DESCRIZIONE AS DESCRIPTION,IOTA,EURA FROM PIPDIP where"
                        Sql = Sql & " (valid_until >= " & DTsql(ParQso.DATAUTC_ON) & " or valid_until IS NULL)"
                        Sql = Sql & " AND code=" & ParQso.CODEDXCC & " and PIP <>'' ORDER BY PIP ASC"
                    End If
                End If
                FillNewDatSet(Sql, dtb)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dtb
    End Function

    ''' <summary>
    ''' Each award returns its own reference as REF with the same common columns. The extra columns
    ''' differ: DMHP adds DCFP and IDES, while DCFP and IDES add DMHP. A Parcode of 0 or less lists
    ''' every country.
    ''' </summary>
    Public Function GetDataTableMultiPortugal(Parcode As Short, ParAward As CUSTOMERaward) As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim sql As String = ""
                ' A ParAward outside these three cases leaves sql empty. The fill then fails, and
                ' FillNewDatSet sets dt to Nothing.
                Select Case ParAward
                    Case CUSTOMERaward.DCFP
                        sql = "SELECT distinct DCFP AS REF,NAME AS DESCRIPTION,WCA,EURA,IOTA,DMHP FROM CT_CU_CAST"
                        If Parcode > 0 Then
                            sql = sql & " WHERE CODE=" & Parcode & " AND DCFP<>''"
                        Else
                            sql = sql & " WHERE DCFP<>''"
                        End If
                        sql = sql & " ORDER BY DCFP ASC"
                    Case CUSTOMERaward.DMHP
                        sql = "SELECT distinct DMHP AS REF,NAME AS DESCRIPTION,WCA,EURA,IOTA,DCFP,IDES FROM CT_CU_CAST"
                        If Parcode > 0 Then
                            sql = sql & " WHERE CODE=" & Parcode & " AND DMHP<>''"
                        Else
                            sql = sql & " WHERE DMHP<>''"
                        End If
                        sql = sql & " ORDER BY DMHP ASC"
                    Case CUSTOMERaward.IDES
                        sql = "SELECT distinct IDES AS REF,NAME AS DESCRIPTION,WCA,EURA,IOTA,DMHP FROM CT_CU_CAST"
                        If Parcode > 0 Then
                            sql = sql & " WHERE CODE=" & Parcode & " AND IDES<>''"
                        Else
                            sql = sql & " WHERE IDES<>''"
                        End If
                        sql = sql & " ORDER BY IDES ASC"
                End Select
                FillNewDatSet(sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Appends EURA then EUCC to the caller's ParList for the first portugal row whose zip range
    ''' contains ParCap. The list is never cleared, so earlier entries stay, and nothing is added
    ''' when no row matches.
    ''' </summary>
    Public Sub GetPortugal_Aw(ParCap As String, ByRef ParList As ArrayList)
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = "SELECT * FROM portugal"
                Dim valFromInt% = 0
                Dim valToInt% = 0
                Dim xZip As Integer = Val(ParCap)
                Dim CdpReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(Sql, CdpReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If CdpReader.HasRows = True Then
                        While CdpReader.Read
                            ' Val has no dash handling here and stops at the first character that
                            ' is not part of a number. "1000-001" therefore gives 1000, so ranges
                            ' are compared on the part before any dash.
                            valFromInt = Val(CdpReader("from_zip"))
                            Dim toZipInt As Integer = Val(CdpReader("to_zip"))
                            ' valToInt is reused as the loop counter, and toZipInt is the upper
                            ' bound. The loop runs zero times when from_zip is greater than
                            ' to_zip.
                            For valToInt = valFromInt To toZipInt
                                If valToInt = xZip Then
                                    ParList.Add(NTV(CdpReader("eura"), "").ToString.Trim)
                                    ParList.Add(NTV(CdpReader("eucc"), "").ToString.Trim)
                                    ' Exit While ends the scan after the first match, so at most
                                    ' two entries are added per call.
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads from the CCC database. Castle, location and county names are aliased for display, and
    ''' DISTINCT spans all eight selected columns.
    ''' </summary>
    Public Function GetDataTableRHO() As DataTable
        Dim dt As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim Sql As String = ""
                Sql = "SELECT distinct REF,NAME_CASTLE AS CASTLE,QTH AS LOCATION,WCA,EURA,"
                Sql = Sql & "REGNAME,REF_COUNT,NAME_COUNTY FROM RHO ORDER BY REF ASC"
                FillNewDatSet(Sql, dt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return dt
    End Function

End Class
