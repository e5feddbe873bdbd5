' Looks up award reference data in databases opened by name (NORDAMERICA, CCC, ASIA, EUROPE,
' RUSSIA, DCI) and returns it as ArrayLists, DataTables or a string. Each method opens the named
' database with OpenConnToDBAward, builds a SQL string, then reads rows through
' OpenReaderOnDBAward or fills a table with FillNewDatSet, and closes ObjConDBAward. Every method
' has an empty Catch, so a failure returns whatever was collected before it, often an empty list
' or table. The "[WAS] state" text built by GetWas_CountyUsisl has the bracketed form that the
' Substring(1, 2) in GetInfoDxccFromWas reads.
Imports System.Data.OleDb

Partial Public Class ClassAward

    ''' <summary>
    ''' Resolves an island reference in two queries: usisl maps it to a county code, then USA maps
    ''' that code to county and state. A full result holds two items, the county and then "[WAS]
    ''' state"; when either lookup finds nothing, the list comes back empty.
    ''' </summary>
    Public Function GetWas_CountyUsisl(ByVal ParUsils As String) As ArrayList
        Dim myArray As New ArrayList
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrCodeUS As String = ""
                Dim StrState As String = ""
                Dim StrSQLstring As String = "SELECT distinct us_county"
                StrSQLstring &= " FROM usisl where isl_ref=" & CTsql(ParUsils)
                Dim objReadMaster As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(StrSQLstring, objReadMaster) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While objReadMaster.Read()
                        ' DISTINCT can still return several counties; each row overwrites the
                        ' last, so only the final one is used. Appending "" turns a DBNull field
                        ' into the empty string.
                        StrCodeUS = objReadMaster("us_county") & ""
                    End While
                End If
                ' An empty code skips the second query, so an unknown island yields an empty list
                ' rather than a lookup on an empty code.
                If StrCodeUS <> "" Then
                    StrSQLstring = "SELECT top 1 county,was,state FROM USA where code=" & CTsql(StrCodeUS) & ""
                    If OpenReaderOnDBAward(StrSQLstring, objReadMaster) = ClassBBlogger.SqlState.ExecSqlOK Then
                        While objReadMaster.Read()
                            myArray.Add(objReadMaster("county") & "")
                            ' The WAS code is trimmed and upper-cased inside brackets: was " ny "
                            ' with state "New York " gives "[NY] New York".
                            StrState = "[" & objReadMaster("was").ToString.Trim.ToUpper & "] " & objReadMaster("state").ToString.Trim
                            myArray.Add(StrState)
                        End While
                    End If
                    objReadMaster = Nothing
                End If
                ' Close runs only when the connection opened successfully; this branch is skipped
                ' otherwise.
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return myArray
    End Function

    ''' <summary>
    ''' Returns ITU zone then CQ zone for a state, or an empty list when no row matches.
    ''' </summary>
    Public Function GetInfoDxccFromWas(ByVal ParWas As String) As ArrayList
        Dim myArray As New ArrayList
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = "SELECT top 1 itu_zone,cq_zone"
                ' Substring(1, 2) takes the two characters after the first one, so "[NY] New York"
                ' queries was='NY'. A string shorter than three characters, or Nothing, throws,
                ' and the empty Catch returns the empty list.
                StrSQLstring &= " FROM USA where was=" & CTsql(ParWas.Substring(1, 2))
                Dim objReadMaster As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(StrSQLstring, objReadMaster) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While objReadMaster.Read()
                        myArray.Add(objReadMaster("itu_zone") & "")
                        myArray.Add(objReadMaster("cq_zone") & "")
                    End While
                End If
                objReadMaster = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return myArray
    End Function

    ''' <summary>
    ''' A code of zero or less lists every WCA row; a positive code adds a dxcc filter. Columns are
    ''' renamed to Castle and Location for display.
    ''' </summary>
    Public Function GetDataTableWCA(ByVal PardxccCode As Int16) As DataTable
        Dim objTable As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = ""
                StrSQLstring = "SELECT distinct WCA,name as Castle,qth as Location FROM WCA"
                If PardxccCode > 0 Then
                    StrSQLstring &= " where dxcc=" & PardxccCode
                End If
                StrSQLstring &= " ORDER BY wca ASC"
                FillNewDatSet(StrSQLstring, objTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return objTable
    End Function

    ''' <summary>
    ''' Each award type chooses both the database to open and the table and column to search; the
    ''' value is matched exactly and the WCA of the last row read is returned, or the empty string
    ''' if none is found.
    ''' </summary>
    Public Function GetReference_WCA(ByVal ParRef As CUSTOMERaward, ByVal Value As String) As String
        GetReference_WCA = String.Empty
        Try
            Dim StrsqlStringWCA As String = String.Empty
            Dim StrCustomers As String = String.Empty
            Dim objreader As OleDbDataReader = Nothing
            ' Doubling single quotes lets the value sit inside a quoted SQL literal: O'Brien
            ' becomes O''Brien.
            Dim StrValue As String = Replace(Value, "'", "''")
            Select Case ParRef
                Case CUSTOMERaward.DCI
                    StrCustomers = "DCI"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM DCI where REF='" & StrValue & "'"
                Case CUSTOMERaward.DCIN
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM DCIN where REFER='" & StrValue & "'"
                Case CUSTOMERaward.DCS
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM DCS where REFER='" & StrValue & "'"
                Case CUSTOMERaward.DFCF
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM DFCF where REFDFCF='" & StrValue & "'"
                Case CUSTOMERaward.BCA
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM BCA where REFBCA='" & StrValue & "'"
                Case CUSTOMERaward.DCE
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM DCE where REFDCE='" & StrValue & "'"
                Case CUSTOMERaward.CASHOTA
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM cashota where REF='" & StrValue & "'"
                Case CUSTOMERaward.GCOTA
                    StrCustomers = "EUROPE"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM gcota where REF='" & StrValue & "'"
                Case CUSTOMERaward.COTA_RUSSIA
                    StrCustomers = "RUSSIA"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM cota_russia where ref='" & StrValue & "'"
                Case CUSTOMERaward.COTA_9A
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM 9A_COTA where ref='" & StrValue & "'"
                Case CUSTOMERaward.CCA_OK
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM CCA_OK where ref='" & StrValue & "'"
                Case CUSTOMERaward.SCA_OM
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM SCA_OM where ref='" & StrValue & "'"
                Case CUSTOMERaward.S5_WCA
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM S5_WCA where ref='" & StrValue & "'"
                Case CUSTOMERaward.ZWP
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM ZWP where ref='" & StrValue & "'"
                Case CUSTOMERaward.RHO
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM RHO where ref='" & StrValue & "'"
                Case CUSTOMERaward.COTA_YL
                    StrCustomers = "CCC"
                    StrsqlStringWCA = "SELECT TOP 1 WCA FROM COTA_YL where ref='" & StrValue & "'"
            End Select
            ' The database name comes from the Select Case; if ParRef matches none of the cases,
            ' both the name and the query string stay empty and are passed on as they are.
            If OpenConnToDBAward(StrCustomers) = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(StrsqlStringWCA, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While objreader.Read
                        ' A null WCA field gives the empty string.
                        GetReference_WCA = objreader("wca") & ""
                    End While
                End If
                ObjConDBAward.Close()
            End If
            objreader = Nothing
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other table methods, the code filter is always applied, so a code of zero selects
    ''' rows whose code is 0 rather than all rows. The bracketed alias allows a column name with a
    ''' space.
    ''' </summary>
    Public Function GetDataTable_WFF_Total(ByVal Parcode As Int16) As DataTable
        Dim myArea As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = "SELECT DISTINCT ref_wff as [WWFF Reference],name as Description,IOTA"
                StrSQLstring &= " FROM wff where code=" & Parcode & " ORDER BY ref_wff asc"
                FillNewDatSet(StrSQLstring, myArea)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return myArea
    End Function

    ''' <summary>
    ''' Appends trimmed WWFF references to the caller's list without clearing it, so earlier items
    ''' remain.
    ''' </summary>
    Public Sub GetArray_WFF(ByRef ParArray As ArrayList)
        Try
            Dim objRecord As OleDbDataReader = Nothing
            ' NULL <> '*' is unknown in SQL, so the explicit IS NULL is needed to keep rows that
            ' have no LOC value; only rows marked '*' are left out.
            Dim StrSelectWFF As String = "SELECT DISTINCT ref_wff FROM wff where (LOC <> '*' or LOC is null)"
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(StrSelectWFF, objRecord) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' When the query returns no rows, the list is left unchanged.
                    If objRecord.HasRows Then
                        While objRecord.Read
                            ParArray.Add(NTV(objRecord("ref_wff"), "").ToString.Trim)
                        End While
                    End If
                End If
                objRecord = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A positive code filters on the code column and a code of zero or less returns all WVA rows;
    ''' both branches sort by REF_WVA.
    ''' </summary>
    Public Function GetDataTableWVA(ByVal PardxccCode As Int16) As DataTable
        Dim objTable As New DataTable
        Try
            If OpenConnToDBAward("CCC") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = ""
                StrSQLstring = "SELECT distinct REF_WVA AS WVA,NAME AS DESCRIPTION,WFF,IOTA,EURA"
                If PardxccCode > 0 Then
                    StrSQLstring &= " FROM WVA where code=" & PardxccCode & " ORDER BY REF_WVA asc"
                Else
                    StrSQLstring &= " FROM WVA ORDER BY REF_WVA asc"
                End If
                FillNewDatSet(StrSQLstring, objTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return objTable
    End Function

    ''' <summary>
    ''' Reads from the ASIA database; a code of zero or less lists every WHSA reference, and a
    ''' positive code filters on dxcc.
    ''' </summary>
    Public Function GetDataTableWHSA(ByVal PardxccCode As Int16) As DataTable
        Dim objTable As New DataTable
        Try
            If OpenConnToDBAward("ASIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = ""
                StrSQLstring = "SELECT distinct REF_WHSA AS [WHSA Reference],DESCRIPTION,IOTA,EURA,WWL FROM WHSA"
                If PardxccCode > 0 Then
                    StrSQLstring &= " where dxcc=" & PardxccCode
                End If
                StrSQLstring &= " ORDER BY REF_WHSA ASC"
                FillNewDatSet(StrSQLstring, objTable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return objTable
    End Function

    ''' <summary>
    ''' Adds the sorted WHSA references for one dxcc to ParList. ParList is passed ByVal, but it is
    ''' a reference to the caller's ArrayList, so the added items are visible to the caller. Unlike
    ''' GetDataTableWHSA, the dxcc filter is always applied, even when the code is zero.
    ''' </summary>
    Public Sub GetListOfWHSA(ByVal PardxccCode As Int16, ByVal ParList As ArrayList)
        Dim objtable As New DataTable
        Try
            If OpenConnToDBAward("ASIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim StrSQLstring As String = ""
                Dim objReadMaster As OleDbDataReader = Nothing
                StrSQLstring = "SELECT distinct REF_WHSA FROM WHSA where dxcc=" & PardxccCode
                StrSQLstring &= " ORDER BY REF_WHSA ASC"
                If OpenReaderOnDBAward(StrSQLstring, objReadMaster) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objReadMaster.HasRows() Then
                        While objReadMaster.Read()
                            ' References are trimmed before they are added, so padded database
                            ' values compare equal to typed input.
                            ParList.Add(objReadMaster("ref_whsa").ToString.Trim)
                        End While
                    End If
                End If
                objReadMaster = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
