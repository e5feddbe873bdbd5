' Looks up award reference data for Romania, Russia, Spain, Slovakia, Slovenia and several island,
' castle and summit lists. Most methods follow one pattern: open the award database by key
' ("EUROPE", "europe", "RUSSIA" or "CCC") through OpenConnToDBAward, build a SQL string, then
' either fill a new DataTable through FillNewDatSet or walk rows from OpenReaderOnDBAward. The
' connection held in the shared field ObjConDBAward is then closed. Every method wraps its work in
' a Try whose Catch is empty, so any failure returns the empty DataTable, empty string or empty
' ArrayList created at the start. GetSpainEURA opens no connection itself and hands its query to
' GetResultFromEURA.
Imports System.Data.OleDb

Partial Public Class ClassAward

    ''' <summary>
    ''' Returns the Romanian county list, filtered to one AREA when the digits in ParWpx form a
    ''' number from 2 to 9. If ParWpx is Nothing, reading its Length throws and the Catch returns
    ''' the empty table.
    ''' </summary>
    Function GetDataTableROMANIA(ByVal ParWpx As String) As DataTable
        Dim table1 As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then

                Dim stringawards As String = ""
                Dim StrMora As String = ""
                ' Keeps only the digit characters of ParWpx, in order. For example, "AB7CD" gives
                ' "7" and "A1B2" gives "12".
                For i As Integer = 0 To ParWpx.Length - 1
                    If IsNumeric(ParWpx.Substring(i, 1)) Then
                        StrMora += ParWpx.Substring(i, 1)
                    End If
                Next

                ' The AREA filter applies only for values 2 through 9. "7" filters on AREA=7,
                ' while "12", "0", "1" or no digits at all (Val("") is 0) list every county. The
                ' AREA value is the digit string itself, so it is written into the SQL unquoted.
                If (Val(StrMora) > 1) And (Val(StrMora) < 10) And (ParWpx) <> "" Then
                    stringawards = "SELECT distinct REF_COUNTY AS COUNTY,NAME,EURA FROM RO_AWD where"
                    stringawards += " AREA=" & StrMora & " ORDER BY REF_COUNTY ASC"
                Else
                    stringawards = "SELECT distinct REF_COUNTY AS COUNTY,NAME,EURA FROM RO_AWD"
                    stringawards += " ORDER BY REF_COUNTY ASC"
                End If

                Call FillNewDatSet(stringawards, table1)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return table1

    End Function
    ''' <summary>
    ''' Finds the Romanian county row whose REF_COUNTY matches the part of ParEUCC after its prefix.
    ''' It returns "REF_COUNTY - NAME", or an empty string when no row matches.
    ''' </summary>
    Function GetCountyRomania_Eucc(ByVal ParEUCC As String) As String
        Dim CountName As String = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim readerawd As OleDbDataReader = Nothing
                Dim StringAwd As String = String.Empty
                ' Strips "EUCC-" and then keeps everything after the next "-". For example,
                ' "EUCC-YO-AB" becomes "YO-AB" and then "AB". With no "-" left, IndexOf gives -1,
                ' the start index becomes 0 and the whole remainder is kept.
                Dim Myref As String = ParEUCC.Replace("EUCC-", "")
                Myref = Myref.Substring(Myref.IndexOf("-") + 1)
                ' Single quotes are doubled so that a quote in the reference stays inside the SQL
                ' literal.
                StringAwd = "SELECT * FROM RO_AWD where REF_COUNTY ='" & Replace(Myref, "'", "''") & "'"
                If OpenReaderOnDBAward(StringAwd, readerawd) = ClassBBlogger.SqlState.ExecSqlOK AndAlso readerawd.HasRows Then
                    ' Every matching row overwrites CountName, so when several rows match, the
                    ' last one read is returned.
                    While readerawd.Read
                        CountName = readerawd.Item("REF_COUNTY").ToString.Trim & " - " & readerawd.Item("NAME").ToString.Trim
                    End While
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return CountName
    End Function
    ''' <summary>
    ''' Maps a numeric postal code to a Romanian county by scanning every RO_AWD row and testing
    ''' whether the code lies in that row's from_zip..to_zip range.
    ''' </summary>
    Function GetCountyRomania_FromZip(ByVal ParCap As String) As String
        Dim CountyName As String = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim ReaderRom As OleDbDataReader = Nothing
                Dim StringRomina As String = String.Empty
                StringRomina = "SELECT * FROM RO_AWD"
                Dim Fz As Integer = 0
                Dim Tz As Integer = 0
                ' Val reads leading digits only. Non-numeric input gives 0, which matches only a
                ' range that contains 0.
                Dim Cap As Integer = Val(ParCap)
                If OpenReaderOnDBAward(StringRomina, ReaderRom) = ClassBBlogger.SqlState.ExecSqlOK AndAlso ReaderRom.HasRows Then
                    While ReaderRom.Read
                        Fz = Val(ReaderRom.Item("from_zip"))
                        Tz = Val(ReaderRom.Item("to_zip"))
                        ' Steps through every integer in the inclusive range, so from_zip 100 and
                        ' to_zip 200 matches a Cap of 150. When Fz is greater than Tz the loop
                        ' body never runs and the row is skipped.
                        For y As Integer = Fz To Tz
                            If y = Cap Then
                                CountyName = ReaderRom.Item("REF_COUNTY").ToString.Trim & " - " & ReaderRom.Item("NAME").ToString.Trim
                                ' Leaves both loops at the first row whose range holds the code,
                                ' so later overlapping rows are never considered.
                                Exit While
                            End If
                        Next
                    End While
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return CountyName
    End Function
    ''' <summary>
    ''' Returns the COTA reference stored against a WCA reference in the RUSSIA database, or an
    ''' empty string when none is found. The query is built before the connection is opened.
    ''' </summary>
    Function GetReference_COTA_RUSSIA_FROM_WCA(ByVal WCAref As String) As String
        Dim StringRef As String = String.Empty
        Try
            Dim ReaderCOTA As OleDbDataReader = Nothing
            Dim StringCOTAWCA As String = String.Empty
            StringCOTAWCA = "SELECT ref FROM COTA_RUSSIA where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(StringCOTAWCA, ReaderCOTA) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' When several rows share the WCA value, the last row read wins. Each value
                    ' goes through NTV with "" as its second argument.
                    While ReaderCOTA.Read
                        StringRef = NTV(ReaderCOTA.Item("ref"), "")
                    End While
                End If
                ObjConDBAward.Close()
            End If
            ReaderCOTA = Nothing
        Catch ex As Exception

        End Try
        Return StringRef
    End Function
    ''' <summary>
    ''' Lists distinct oblast codes with their descriptions. A ParcodeDxcc above 0 restricts the
    ''' list to that code, and 0 or a negative value lists all of them.
    ''' </summary>
    Function GetDataTableOBLAST(ByVal ParcodeDxcc As Integer) As DataTable
        Dim table1 As New DataTable
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim stringawards As String = "SELECT distinct obl_code AS [OBLAST Reference],oblast AS Description FROM rda"
                If ParcodeDxcc > 0 Then
                    stringawards += " where code=" & ParcodeDxcc & " ORDER BY OBL_CODE asc"
                Else
                    stringawards += " ORDER BY OBL_CODE asc"
                End If
                Call FillNewDatSet(stringawards, table1)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return table1

    End Function
    ''' <summary>
    ''' Builds the RDA list for a QSO. It filters on the QSO's CODEDXCC, on OblCode when one is
    ''' given, and, for single-digit call areas, on the area digit appearing in the prefix column.
    ''' </summary>
    Function GetDataTableRDA(ByVal OblCode As String, ByVal ParQso As ClassBBlogger.QSOLOG) As DataTable
        Dim tablerda As New DataTable
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim dataAWR As String = ""
                dataAWR = "SELECT rda_code as RDA,descrizione as Description,obl_code as Oblast"
                dataAWR += " from rda"
                Dim StrMora As String = ""
                ' Collects the digits of the QSO's WPX in order, in the same way as
                ' GetDataTableROMANIA.
                For i As Short = 0 To ParQso.WPX.Length - 1
                    If IsNumeric(ParQso.WPX.Substring(i, 1)) Then
                        StrMora += ParQso.WPX.Substring(i, 1)
                    End If
                Next
                ' Any value below 10 takes the prefix filter, including the case with no digits
                ' (Val gives 0). A two-digit value such as 10 skips the prefix filter and uses
                ' only the oblast and code.
                If Val(StrMora) < 10 Then
                    ' Areas 5, 7 and 8 are searched under the digits 3, 6 and 9. For example, WPX
                    ' "UA7" yields "6", and the query filters instr(prefix, '6').
                    Select Case Val(StrMora)
                        Case 5
                            StrMora = "3"
                        Case 7
                            StrMora = "6"
                        Case 8
                            StrMora = "9"
                    End Select
                    ' instr returns a nonzero position when the digit occurs anywhere in the
                    ' prefix column, which the WHERE clause treats as true.
                    dataAWR += " where instr(prefix," & CTsql(StrMora) & ") "
                    If OblCode <> "" Then
                        dataAWR += " and obl_code=" & CTsql(OblCode)
                    End If
                    ' CODEDXCC is concatenated unquoted, as a numeric comparison.
                    dataAWR += " and code=" & ParQso.CODEDXCC
                Else
                    ' Without a prefix filter, the clause starts directly with obl_code when an
                    ' oblast is given, or with code alone otherwise.
                    If OblCode <> "" Then
                        dataAWR += " where obl_code=" & CTsql(OblCode)
                        dataAWR += " and code=" & ParQso.CODEDXCC
                    Else
                        dataAWR += " where  code=" & ParQso.CODEDXCC
                    End If
                End If

                dataAWR += " ORDER BY rda_code asc"
                Call FillNewDatSet(dataAWR, tablerda)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return tablerda
    End Function
    ''' <summary>
    ''' Lists CORA cities ordered by code. A non-empty OblCode limits the list to that oblast, and
    ''' an empty one returns all cities.
    ''' </summary>
    Function GetDataTableCORA(ByVal OblCode As String) As DataTable
        Dim tableCora As New DataTable
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim dataAWC As String = ""
                dataAWC = "SELECT cora_code as CORA,City,obl_code as Oblast from cora"
                If OblCode <> "" Then
                    dataAWC += " where obl_code=" & CTsql(OblCode)
                End If
                dataAWC += " ORDER BY cora_code asc"
                Call FillNewDatSet(dataAWC, tableCora)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return tableCora
    End Function
    ''' <summary>
    ''' Returns every distinct RDA recorded for a call sign in the russians table. The list is empty
    ''' when the call is unknown or the query fails.
    ''' </summary>
    Function GetRDAonCall(ByVal ParCall As String) As ArrayList
        Dim ArrayRDA As New ArrayList
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strrda As String = String.Empty
                Dim rdareader As OleDbDataReader = Nothing
                strrda = "SELECT distinct rda FROM russians where call='" & Replace(ParCall, "'", "''") & "'"
                If OpenReaderOnDBAward(strrda, rdareader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While rdareader.Read
                        ' Appending "" makes a null column become an empty string before trimming.
                        ArrayRDA.Add((rdareader.Item("rda") & "").ToString.Trim)
                    End While
                End If
                rdareader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return ArrayRDA
    End Function
    ''' <summary>
    ''' Looks up the oblast code of an RDA reference. If several rows match, the last row read is
    ''' returned.
    ''' </summary>
    Function GetOblastonRDA(ByVal ParRda As String) As String
        Dim stringOblast As String = ""
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strObla As String = String.Empty
                Dim Obreader As OleDbDataReader = Nothing
                strObla = "SELECT obl_code FROM rda where rda_code='" & Replace(ParRda, "'", "''") & "'"
                If OpenReaderOnDBAward(strObla, Obreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While Obreader.Read
                        stringOblast = (Obreader.Item("obl_code") & "").ToString.Trim
                    End While
                End If
                Obreader = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return stringOblast
    End Function
    ''' <summary>
    ''' Lists COTA references with their oblast and WCA. A Parcode above 0 filters on CODE, and 0 or
    ''' a negative value returns every row.
    ''' </summary>
    Function GetDataTableCOTA_RUSSIA(ByVal Parcode As Int16) As DataTable
        Dim tablecota As New DataTable
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim dataAWT As String = "SELECT distinct REF as [COTA Reference],name as Description,"
                dataAWT += "OBL_CODE as Oblast,WCA FROM COTA_RUSSIA"
                If Parcode > 0 Then
                    dataAWT += " where CODE=" & Parcode & " ORDER BY REF ASC"
                Else
                    dataAWT += " ORDER BY REF ASC"
                End If
                Call FillNewDatSet(dataAWT, tablecota)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return tablecota
    End Function
    ''' <summary>
    ''' Lists RRA references with IOTA and oblast, filtered on CODE only when Parcode is above 0.
    ''' </summary>
    Function GetDataTableRRA(ByVal Parcode As Int16) As DataTable
        Dim tableRRA As New DataTable
        Try
            If OpenConnToDBAward("RUSSIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim dataAWT As String = ""
                dataAWT = "SELECT distinct REF_RRA as RRA,DESCRIZIONE AS DESCRIPTION,"
                dataAWT += "IOTA,OBL_CODE AS OBLAST FROM RRA"
                If Parcode > 0 Then
                    dataAWT += " where CODE=" & Parcode & " ORDER BY REF_RRA ASC"
                Else
                    dataAWT += " ORDER BY REF_RRA ASC"
                End If
                Call FillNewDatSet(dataAWT, tableRRA)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return tableRRA
    End Function
    ''' <summary>
    ''' Lists island entries that carry an IOSA code. Rows with a null iosa_code are excluded, and
    ''' the grid column is shown as WWL.
    ''' </summary>
    Function GetDataTableIOSA() As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT DISTINCT iosa_code as IOSA,ISLAND,IOTA,GRID as WWL,scotia"
                strsql += " FROM IOSA WHERE NOT IOSA_CODE IS NULL ORDER BY iosa_code ASC"
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return table
    End Function
    ''' <summary>
    ''' Lists the same IOSA table keyed by SCOTIA instead. Rows without a SCOTIA value are dropped,
    ''' and iosa_code is included as a column.
    ''' </summary>
    Function GetDataTableSCOTIA() As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT DISTINCT SCOTIA,ISLAND,IOTA,EURA,GRID as WWL,iosa_code FROM IOSA"
                strsql += " WHERE NOT SCOTIA IS NULL ORDER BY scotia ASC"
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return table
    End Function
    ''' <summary>
    ''' Lists CASHOTA references with location and WCA, filtered on CODE only when Parcode is above
    ''' 0.
    ''' </summary>
    Function GetDataTableCASHOTA(ByVal Parcode As Int16) As DataTable
        Dim tableCashota As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim dataAWT As String = "SELECT distinct REF as [CASHOTA Reference],name as DESCRIPTION,"
                dataAWT += "QTH AS LOCATION,WCA FROM CASHOTA"
                If Parcode > 0 Then
                    dataAWT += " WHERE CODE=" & Parcode & " ORDER BY REF ASC"
                Else
                    dataAWT += " ORDER BY REF ASC"
                End If
                Call FillNewDatSet(dataAWT, tableCashota)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return tableCashota
    End Function
    ''' <summary>
    ''' Returns the CASHOTA reference for a WCA value from the EUROPE database, with the last
    ''' matching row winning. It follows the same steps as GetReference_COTA_RUSSIA_FROM_WCA.
    ''' </summary>
    Function GetReference_CASHOTA_FROM_WCA(ByVal WCAref As String) As String
        Dim StringRef As String = String.Empty
        Try
            Dim ReaderCASHOTA As OleDbDataReader = Nothing
            Dim StringCASHOTASA As String = String.Empty
            StringCASHOTASA = "SELECT ref FROM CASHOTA where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(StringCASHOTASA, ReaderCASHOTA) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While ReaderCASHOTA.Read
                        StringRef = NTV(ReaderCASHOTA.Item("ref"), "")
                    End While
                End If
                ObjConDBAward.Close()
            End If
            ReaderCASHOTA = Nothing
        Catch ex As Exception
        End Try
        Return StringRef
    End Function
    ''' <summary>
    ''' Lists SCA_OM castle references from the CCC database, ordered by REF.
    ''' </summary>
    Function GetDataTableSCA_OM() As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT DISTINCT REF,NAME AS CASTLE,EURA,WCA,DISTRICT,OMCODE"
                strsql += " FROM SCA_OM ORDER BY REF asc"
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return table
    End Function
    ''' <summary>
    ''' Lists distinct Slovak EURA, district and region combinations, ordered by district.
    ''' </summary>
    Function GetDataTableEURA_SLOVAKIA() As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT DISTINCT EURA,DISTRICT,regname as [REGION]"
                strsql += " FROM SLOVAKIA ORDER BY DISTRICT asc"
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return table
    End Function
    ''' <summary>
    ''' Lists the Slovak districts keyed by OMCODE, which is shown as REF, together with region and
    ''' EURA.
    ''' </summary>
    Function GetDataTable_SLOVAKIA_DISTRICT() As DataTable
        Dim TableSlovakia As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim slovak As String = ""
                slovak = "SELECT DISTINCT OMCODE as REF,DISTRICT,regname as [REGION],EURA"
                slovak += " FROM SLOVAKIA ORDER BY DISTRICT asc"
                Call FillNewDatSet(slovak, TableSlovakia)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return TableSlovakia
    End Function
    ''' <summary>
    ''' Maps a postal code to Slovak references. It returns a three-item list (OMCODE, EURA, EUCC)
    ''' taken from the first row whose zip range holds the code, or an empty list when no row does.
    ''' </summary>
    Function GetSLOVAKIA_FromZipCode(ByVal ParCap As String) As ArrayList
        Dim ArrayDetailSlovak As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim stringDxcc As String = "SELECT * FROM SLOVAKIA"
                Dim Fz As Integer = 0
                Dim Tz As Integer = 0
                Dim Cap As Integer = Val(ParCap)
                Dim yi As Integer = 0
                Dim DxccReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(stringDxcc, DxccReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If DxccReader.HasRows Then
                        While DxccReader.Read
                            ' A zip stored with a "-" past its first character has the character
                            ' at index 2 removed before Val. For example, "12-345" becomes "12345"
                            ' and so 12345.
                            If DxccReader.Item("from_zip").ToString.IndexOf("-") > 0 Then
                                Fz = Val(DxccReader.Item("from_zip").ToString.Remove(2, 1))
                            Else
                                Fz = Val(DxccReader.Item("from_zip"))
                            End If
                            If DxccReader.Item("to_zip").ToString.IndexOf("-") > 0 Then
                                Tz = Val(DxccReader.Item("to_zip").ToString.Remove(2, 1))
                            Else
                                Tz = Val(DxccReader.Item("to_zip"))
                            End If
                            ' Scans the inclusive range as in GetCountyRomania_FromZip. An empty
                            ' or reversed range never matches.
                            For yi = Fz To Tz
                                If yi = Cap Then
                                    ' The items are appended in the order OMCODE, EURA, EUCC, and
                                    ' callers read them by that position. Appending "" turns a
                                    ' null into an empty string.
                                    ArrayDetailSlovak.Add((DxccReader.Item("OMCODE") & "")).ToString.Trim
                                    ArrayDetailSlovak.Add((DxccReader.Item("EURA") & "")).ToString.Trim
                                    ArrayDetailSlovak.Add((DxccReader.Item("EUCC") & "")).ToString.Trim
                                    ' Stops reading at the first matching row, so the list never
                                    ' holds more than three items.
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ArrayDetailSlovak
    End Function
    ''' <summary>
    ''' Returns OMCODE, EURA and EUCC for each Slovak row whose eucc equals ParEUCC. Each match
    ''' appends three items, so two matching rows give six.
    ''' </summary>
    Function GetSLOVAKIA_FromEUCC(ByVal ParEUCC As String) As ArrayList
        Dim ArrayDetailSlovak As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSlovakis As String = "SELECT * FROM SLOVAKIA where eucc='" & Replace(ParEUCC, "'", "''") & "'"
                Dim ReaderSk As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(StrSlovakis, ReaderSk) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ReaderSk.HasRows Then
                        While ReaderSk.Read
                            ArrayDetailSlovak.Add((ReaderSk.Item("OMCODE") & "")).ToString.Trim
                            ArrayDetailSlovak.Add((ReaderSk.Item("EURA") & "")).ToString.Trim
                            ArrayDetailSlovak.Add((ReaderSk.Item("EUCC") & "")).ToString.Trim
                        End While
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ArrayDetailSlovak
    End Function
    ''' <summary>
    ''' Lists castle references from the S5_WCA table in the CCC database, ordered by REF.
    ''' </summary>
    Function GetDataTableS5_WCA() As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT DISTINCT REF,NAME AS CASTLE,WCA,EURA"
                strsql += " FROM S5_WCA ORDER BY REF asc"
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return table
    End Function
    ''' <summary>
    ''' Maps a postal code to Slovenian references. It returns a two-item list (EURA, eucc) from the
    ''' first row whose zip range holds the code, using the same "-" handling and range scan as
    ''' GetSLOVAKIA_FromZipCode.
    ''' </summary>
    Function GetSloveniaEUCCfromZipCode(ByVal ParCap As String) As ArrayList
        Dim ArrayDetailSlovenia As New ArrayList
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim stringDxcc As String = "SELECT * FROM slovenia"
                Dim Fz As Integer = 0
                Dim Tz As Integer = 0
                Dim Cap As Integer = Val(ParCap)
                Dim yi As Integer = 0
                Dim DxccReader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(stringDxcc, DxccReader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If DxccReader.HasRows Then
                        While DxccReader.Read
                            If DxccReader.Item("from_zip").ToString.IndexOf("-") > 0 Then
                                Fz = Val(DxccReader.Item("from_zip").ToString.Remove(2, 1))
                            Else
                                Fz = Val(DxccReader.Item("from_zip"))
                            End If
                            If DxccReader.Item("to_zip").ToString.IndexOf("-") > 0 Then
                                Tz = Val(DxccReader.Item("to_zip").ToString.Remove(2, 1))
                            Else
                                Tz = Val(DxccReader.Item("to_zip"))
                            End If
                            For yi = Fz To Tz
                                If yi = Cap Then
                                    ArrayDetailSlovenia.Add((DxccReader.Item("EURA") & "")).ToString.Trim
                                    ArrayDetailSlovenia.Add((DxccReader.Item("eucc") & "")).ToString.Trim
                                    Exit While
                                End If
                            Next
                        End While
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ArrayDetailSlovenia
    End Function
    ''' <summary>
    ''' Lists the Slovenian references. IsEUCC puts EUCC first and sorts by it, while False puts
    ''' EURA first and sorts by EURA. The rows are the same either way.
    ''' </summary>
    Function GetDataTableEURA_Slovenia(ByVal IsEUCC As Boolean) As DataTable
        Dim TableSlovenia As New DataTable
        Try
            If OpenConnToDBAward("europe") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strSlovenia As String = ""
                If IsEUCC Then
                    strSlovenia = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                    strSlovenia += " FROM slovenia ORDER BY eucc asc"
                Else
                    strSlovenia = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                    strSlovenia += " FROM slovenia ORDER BY eura asc"
                End If

                Call FillNewDatSet(strSlovenia, TableSlovenia)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return TableSlovenia
    End Function
    ''' <summary>
    ''' Lists SOTA summits with their points. It always filters on code, so a DxccCode of 0 returns
    ''' only rows stored with code 0.
    ''' </summary>
    Function GetDataTableSOTA(ByVal DxccCode As Short) As DataTable
        Dim tableSota As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT distinct REF_SOTA,DESCRIZIONE AS DESCRIPTION,POINTS FROM SOTA where"
                strsql += " code=" & DxccCode & " ORDER BY REF_SOTA ASC"
                Call FillNewDatSet(strsql, tableSota)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception
        End Try
        Return tableSota
    End Function
    ''' <summary>
    ''' Returns the EURA value for a Spanish province taken from a bracketed prefix of ParTpea.
    ''' </summary>
    Function GetSpainEURA(ByVal ParTpea As String) As String
        Dim eraSpain As String = ""
        Try
            Dim Strsql As String = "SELECT distinct eura FROM spain"
            ' Takes the text between the first character and the first "]". For example, "[B]
            ' text" gives IndexOf 2 and so Substring(1, 1) = "B". When there is no "]", the length
            ' becomes -2, Substring throws and the Catch returns "".
            Strsql += " where provcod=" & CTsql(ParTpea.Substring(1, ParTpea.IndexOf("]") - 1))
            eraSpain = GetResultFromEURA(Strsql, "EUROPE")
        Catch ex As Exception
        End Try
        Return eraSpain
    End Function
    ''' <summary>
    ''' Returns the DCE reference stored against a WCA value. refdce is aliased to ref, and the last
    ''' matching row wins.
    ''' </summary>
    Function GetReference_DCE_FROM_WCA(ByVal WCAref As String) As String
        Dim StringRef As String = String.Empty
        Try
            Dim ReaderDCE As OleDbDataReader = Nothing
            Dim StringDCEWCA As String = String.Empty
            StringDCEWCA = "SELECT refdce as ref FROM dce where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(StringDCEWCA, ReaderDCE) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While ReaderDCE.Read
                        ' Appending "" turns a null refdce into an empty string.
                        StringRef = ReaderDCE.Item("ref") & ""
                    End While
                End If
                ObjConDBAward.Close()
            End If
            ReaderDCE = Nothing
        Catch ex As Exception
        End Try
        Return StringRef
    End Function
    ''' <summary>
    ''' Lists Spanish province codes and names. A PardxccCode above 0 filters on code, and any other
    ''' value lists every province.
    ''' </summary>
    Function GetDataTableTPEA(ByVal PardxccCode As Short) As DataTable
        Dim table As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim strsql As String = ""
                strsql = "SELECT distinct provcod as [CODE PR],provincia AS PROVINCES FROM spain"
                If PardxccCode > 0 Then
                    strsql += " where code=" & PardxccCode & " ORDER BY provcod ASC"
                Else
                    strsql += " ORDER BY provcod ASC"
                End If
                Call FillNewDatSet(strsql, table)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception

        End Try
        Return table
    End Function

End Class
