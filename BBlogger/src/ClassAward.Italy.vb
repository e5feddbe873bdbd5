' Looks up province codes and award reference lists in OLE DB award databases, which
' OpenConnToDBAward opens by key (ITALY, DCI, abbeys, EUROPE) on the shared ObjConDBAward
' connection. The methods follow one pattern: open the database for a key, run a query through
' OpenReaderOnDBAward or FillNewDatSet, then close ObjConDBAward. Each call therefore expects the
' connection to be free, and on the normal path it leaves it closed. Province results take the
' form "[code] province" from the italycap table. They are reached either from a postal code range
' (GetItalianProvince) or from an award reference (GetItalianProvFromRef), which can add a missing
' reference to the EUROPE database first. Failures end in empty Catch blocks, so callers get an
' empty string, list or table, or, from some ByRef setters, Nothing.
Imports System.Data.OleDb

Partial Public Class ClassAward

    ''' <summary>
    ''' Returns the "[code] province" entries whose italycap zip range holds ParCap for the given
    ''' ccode. A first pass keeps rows whose validity dates admit DataQso; a fallback pass matches
    ''' the row's comuni text inside ParQth. An empty list means no match, a connection that did not
    ''' open, or an exception.
    ''' </summary>
    Public Function GetItalianProvince(ByVal ParCap As String, ByVal DataQso As Date, ByVal PardxccCode As Short, ByVal ParQth As String) As ArrayList
        Dim RetList As New ArrayList
        Try
            ' When the open fails, nothing below runs and the empty list is returned; the
            ' connection is closed only on the path that opened it.
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing
                Dim SelectSQL As String = String.Empty

                Dim ValidData As Boolean = False
                Dim TextInsert As String = ""
                ' Rows arrive newest VALID_FROM first. This only affects the order in which
                ' entries are added, because every row is checked.
                SelectSQL = "SELECT * FROM italycap where ccode=" & PardxccCode & " order by VALID_FROM desc"
                If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReaderDBAward.HasRows Then
                        While ObjReaderDBAward.Read
                            ' Val reads the leading digits as a number, so leading zeros drop out:
                            ' zip_da "00100" and zip_a "00199" become 100 and 199, and a
                            ' non-numeric value becomes 0.
                            Dim Par_zip_da As Integer = Val(ObjReaderDBAward.Item("zip_da"))
                            Dim Par_zip_a As Integer = Val(ObjReaderDBAward.Item("zip_a"))

                            ' Stepping through the range and comparing each value with Val(ParCap)
                            ' amounts to a containment test. With ParCap "00150" the loop meets
                            ' 150 between 100 and 199 and matches once. A row whose zip_da is
                            ' above its zip_a runs no iterations and never matches.
                            For intCAP As Integer = Par_zip_da To Par_zip_a
                                ValidData = False
                                If intCAP = Val(ParCap) Then
                                    If Not IsDBNull(ObjReaderDBAward.Item("VALID_FROM")) Then
                                        ' The lower bound is inclusive: a QSO dated exactly on
                                        ' VALID_FROM passes.
                                        If DataQso >= ObjReaderDBAward.Item("VALID_FROM") Then
                                            ValidData = True
                                        End If
                                    End If
                                    ' When VALID_UNTIL is set, a later QSO date is rejected. Both
                                    ' bounds must hold when both are set, and VALID_UNTIL alone
                                    ' decides when VALID_FROM is null.
                                    If Not IsDBNull(ObjReaderDBAward.Item("VALID_UNTIL")) Then
                                        If DataQso > ObjReaderDBAward.Item("VALID_UNTIL") Then
                                            ValidData = False
                                        End If
                                        If DataQso <= ObjReaderDBAward.Item("VALID_UNTIL") AndAlso IsDBNull(ObjReaderDBAward.Item("VALID_FROM")) Then
                                            ValidData = True
                                        End If
                                    End If
                                    ' Taken together, the checks accept dates from VALID_FROM to
                                    ' VALID_UNTIL inclusive, and a null bound leaves that side
                                    ' open; with neither bound set, any date is accepted.
                                    If IsDBNull(ObjReaderDBAward.Item("VALID_UNTIL")) And IsDBNull(ObjReaderDBAward.Item("VALID_FROM")) Then
                                        ValidData = True
                                    End If
                                    If ValidData Then
                                        TextInsert = "[" & ObjReaderDBAward.Item("code") & "] " & ObjReaderDBAward.Item("province").ToString.Trim

                                        ' Several rows can produce the same text for one cap, so
                                        ' the Contains test on the formatted string keeps each
                                        ' entry only once.
                                        If Not RetList.Contains(TextInsert) Then
                                            RetList.Add(TextInsert)
                                        End If
                                    End If
                                End If
                            Next
                        End While
                    End If
                End If
                ' The fallback runs only when the date pass found nothing. It repeats the same
                ' query with a new reader, ignores VALID_FROM and VALID_UNTIL, and does not skip
                ' entries already added.
                If RetList.Count = 0 Then
                    If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                        If ObjReaderDBAward.HasRows Then
                            While ObjReaderDBAward.Read
                                Dim Par_zip_da As Integer = Val(ObjReaderDBAward.Item("zip_da"))
                                Dim Par_zip_a As Integer = Val(ObjReaderDBAward.Item("zip_a"))
                                For intCAP As Integer = Par_zip_da To Par_zip_a
                                    If intCAP = Val(ParCap) Then
                                        If Not IsDBNull(ObjReaderDBAward.Item("comuni")) Then
                                            ' sono procedure più avanzato farei un ricerca combinata con il PI quindi devi valutare se inserire fra i dati sia il CAP che il Comune o altro
                                            If ParQth.Contains(ObjReaderDBAward.Item("comuni")) Then
                                                ' The match is a case-sensitive substring test of
                                                ' the row's comuni value inside ParQth. A null
                                                ' comuni skips the row; a Nothing ParQth throws into
                                                ' the Catch, which returns the list as it stands.
                                                RetList.Add("[" & ObjReaderDBAward.Item("code") & "] " & ObjReaderDBAward.Item("province").ToString.Trim)
                                            End If
                                        End If
                                    End If
                                Next
                            End While
                        End If
                    End If
                End If
                ' Closing ObjConDBAward here frees the shared connection for the next method that
                ' opens a database key.
                ObjReaderDBAward = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try

        Return RetList
    End Function

    ''' <summary>
    ''' Returns the dci rows for the dxcc code with display column names, or an empty table on
    ''' failure.
    ''' </summary>
    Public Function GetDataTableDCI(ByVal PardxccCode As Short) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("DCI") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""

                SelectSQL = "SELECT ref as [DCI Reference],castello as Description,IOTA,WCA"
                ' WWL is added only when CheckExistingField finds it in the dci table, so the
                ' returned column set differs between databases and callers should not index past
                ' the fourth column blindly.
                If CheckExistingField("dci", "dci", "wwl") Then SelectSQL += ",WWL"
                SelectSQL += " FROM dci where code=" & PardxccCode & " ORDER BY ref asc"
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Lists distinct IDCA codes with their descriptions from the DCI database.
    ''' </summary>
    Public Function GetDataTableIDCA(ByVal PardxccCode As Short) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("DCI") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""

                SelectSQL = "SELECT distinct IDCA,DESCRIZIONE as Description"
                ' A PardxccCode of zero or below drops the code filter and lists every row, so 0
                ' works as "all".
                If PardxccCode > 0 Then
                    SelectSQL += " FROM IDCA where code=" & PardxccCode & " ORDER BY IDCA asc"
                Else
                    SelectSQL += " FROM IDCA ORDER BY IDCA asc"
                End If
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Same shape as GetDataTableIDCA, but for the diocesi table in the abbeys database, again
    ''' listing everything for a code of zero or below.
    ''' </summary>
    Public Function GetDataTableDDI(ByVal PardxccCode As Short) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("abbeys") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""

                SelectSQL = "SELECT ref_ddi as DDI,DESCRIZIONE as Description"
                If PardxccCode > 0 Then
                    SelectSQL += " FROM diocesi where code=" & PardxccCode & " ORDER BY ref_ddi asc"
                Else
                    SelectSQL += " FROM diocesi ORDER BY ref_ddi asc"
                End If
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Abbey list from tabellaabbazie with columns DAI Reference, Description and LOCATION.
    ''' </summary>
    Public Function GetDataTableDAI(ByVal PardxccCode As Short) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("abbeys") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""

                SelectSQL = "SELECT id_dai as [DAI Reference],nome as Description,"
                SelectSQL += "comune  as [LOCATION]"
                ' As in GetDataTableDCI, WWL is present only when CheckExistingField finds it in
                ' tabellaabbazie.
                If CheckExistingField("abbeys", "tabellaabbazie", "wwl") Then SelectSQL += ",WWL"
                If PardxccCode > 0 Then
                    SelectSQL += " FROM tabellaabbazie where code=" & PardxccCode & " ORDER BY id_dai asc"
                Else
                    SelectSQL += " FROM tabellaabbazie ORDER BY id_dai asc"
                End If
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Returns the distinct vfoa values used in tabellaabbazie, sorted, as a one-column table.
    ''' </summary>
    Public Function GetDataTableDai_Vfoa() As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("abbeys") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = "select DISTINCT vfoa from tabellaabbazie"
                ' The <> '' test also drops NULL vfoa, because a comparison with NULL is not true
                ' in SQL.
                SelectSQL += " where vfoa <> '' order by vfoa asc"
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Unlike the other setters, this fills a local DataSet through its own OleDbDataAdapter and
    ''' hands over the first table. Its REF, REF2 and NOME columns match those of SetDataTable_DDI
    ''' and SetDataTable_IDCA, so callers can treat the three alike.
    ''' </summary>
    Public Sub SetDataTable_VFOA(ByRef objDt As DataTable)
        Dim DTSET As New DataSet
        Try
            If OpenConnToDBAward("abbeys") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""
                SelectSQL = "select DISTINCT ID_DAI AS REF,VFOA as REF2,NOME from tabellaabbazie"
                Dim MyData As New OleDbDataAdapter(SelectSQL, ObjConDBAward)
                MyData.Fill(DTSET)
                MyData.Dispose()
                ObjConDBAward.Close()
            End If
            ' objDt is replaced only when the query produced a table; if the connection did not
            ' open, the caller's table is left as it was.
            If DTSET.Tables.Count > 0 Then
                objDt = DTSET.Tables(0)
            End If
        Catch ex As Exception
            ' On an exception the caller receives Nothing, not its earlier table.
            objDt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Pairs each abbey reference with its REF_DDI and the diocese description, in the same REF,
    ''' REF2, NOME layout. On an exception objDt is not set to Nothing here, unlike
    ''' SetDataTable_VFOA and SetDataTable_IDCA.
    ''' </summary>
    Public Sub SetDataTable_DDI(ByRef objDt As DataTable)
        Try
            If OpenConnToDBAward("abbeys") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""
                ' The LEFT JOIN keeps abbeys with no matching diocese; their NOME is then null.
                SelectSQL = "select DISTINCT TA.ID_DAI AS REF,TA.REF_DDI as REF2,DI.DESCRIZIONE AS NOME from tabellaabbazie AS TA"
                SelectSQL += " LEFT JOIN DIOCESI AS DI ON DI.REF_DDI=TA.REF_DDI"

                FillNewDatSet(SelectSQL, objDt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pairs each DCI reference with its IDCA code and description in the REF, REF2, NOME layout.
    ''' </summary>
    Public Sub SetDataTable_IDCA(ByRef objDt As DataTable)
        Try
            If OpenConnToDBAward("DCI") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""
                ' The LEFT JOIN keeps DCI rows whose IDCA has no match in the IDCA table, with
                ' null REF2 and NOME.
                SelectSQL = "select DISTINCT D.REF,I.IDCA as REF2,I.DESCRIZIONE AS NOME from DCI AS D"
                SelectSQL += " LEFT JOIN IDCA AS I ON I.IDCA=D.IDCA"

                FillNewDatSet(SelectSQL, objDt)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
            objDt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Lists the DCIN castle references from the EUROPE database for one dxcc code.
    ''' </summary>
    Public Function GetDataTableDCIN(ByVal PardxccCode As Short) As DataTable
        Dim DtRet As New DataTable

        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""

                SelectSQL = "SELECT distinct refer as [DCIN Reference],NAME as [CASTLE NAME],TOWN as [LOCATION],WCA FROM DCIN"
                ' There is no zero check here: the code always filters, so 0 returns only rows
                ' stored with code 0.
                SelectSQL += " where code=" & PardxccCode & " ORDER BY refer ASC"
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Adds a missing DCIN or DAIN reference to the EUROPE database so that later calls to
    ''' GetItalianProvFromRef find it. The EUROPE connection is left open after the insert;
    ''' GetItalianProvFromRef closes ObjConDBAward once this returns. Any failure, including a
    ''' reference too short for Substring, ends in the Catch with nothing inserted.
    ''' </summary>
    Private Sub InsertRefAward_DAIN_DCIN(ByVal Tiporef As tipoAward, ByVal Parref As String)
        ' in questa routine si verificasa l'esistenza sul DB EUROPE
        ' verifica se esiste Indicativo Particolare nel DB Italiani (altrimenti non posso sapere la provincia)
        Try
            Dim SQL As String = ""
            Dim ParProvincia As String = ""
            Dim Name As String = ""
            Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing

            Select Case Tiporef
                Case tipoAward.DCIN
                    ' The province is the two characters after "DCIN-": "DCIN-AB123" gives "AB".
                    ' When called from GetItalianProvFromRef, the reference comes from a "DCI-"
                    ' reference whose Substring(4, 2) already succeeded, so this one is long
                    ' enough.
                    ParProvincia = Parref.Substring(5, 2)
                    ' The name comes from the matching DCI- reference through
                    ' GetCustomerReferenceName. The same 248 passed there is written below as the
                    ' code column, as a quoted literal.
                    Name = GetCustomerReferenceName(Parref.Replace("DCIN-", "DCI-"), tipoAward.DCI, 248, "")
                    SQL = "INSERT INTO DCIN ("
                    SQL += "refer,code,prov,name"
                    SQL += ") VALUES ("

                    SQL &= CTsql(Parref) & ","
                    SQL += "'248',"
                    SQL &= CTsql(ParProvincia) & ","
                    SQL &= CTsql(Name) & ")"
                    ' The DCIN insert is attempted whenever the province could be cut from the
                    ' reference, even if the name came back empty.
                    If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                        Using ObjCmdDBAward = New OleDbCommand(SQL, ObjConDBAward)
                            ObjCmdDBAward.ExecuteNonQuery()
                        End Using
                    End If

                Case tipoAward.DAIN
                    If OpenConnToDBAward("ABBEYS") = ClassBBlogger.SqlState.ExecSqlOK Then
                        ' The abbey is found by its number without the "DAIN-" prefix; with
                        ' several rows, the last one read sets the province.
                        SQL = "SELECT distinct provincia FROM tabellaabbazie where id_dai=" & CTsql(Parref.Replace("DAIN-", "")) & ""

                        If OpenReaderOnDBAward(SQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = NTV(ObjReaderDBAward.Item("provincia"), "").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                    ' Unlike the DCIN case, no row is inserted when tabellaabbazie gave no
                    ' provincia for the abbey.
                    If ParProvincia <> "" Then
                        Name = GetCustomerReferenceName(Parref.Replace("DAIN-", ""), tipoAward.DAI, 248, "")
                        SQL = "INSERT INTO DAIN ("
                        SQL += "ref_dain,code,prov,name"
                        SQL += ") VALUES ("

                        SQL &= CTsql(Parref) & ","
                        SQL += "'248',"
                        SQL &= CTsql(ParProvincia) & ","
                        SQL &= CTsql(Name) & ")"
                        If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                            Using ObjCmdDBAward = New OleDbCommand(SQL, ObjConDBAward)
                                ObjCmdDBAward.ExecuteNonQuery()
                            End Using
                        End If
                    End If

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resolves an award reference to "[code] province" in two steps: a province code is derived
    ''' for each award type, then looked up in italycap. Returns "" for award types not listed here,
    ''' when no province code is found, and on any exception.
    ''' </summary>
    Public Function GetItalianProvFromRef(ByVal Tiporef As tipoAward, ByVal Parref As String) As String
        Dim RetList As String = ""

        Try
            Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing
            Dim SelectSQL As String = String.Empty

            Dim ParProvincia As String = ""
            Select Case Tiporef
                Case tipoAward.DAI
                    If OpenConnToDBAward("ABBEYS") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct provincia FROM tabellaabbazie where id_dai=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = NTV(ObjReaderDBAward.Item("provincia"), "").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                Case tipoAward.DCI
                    ' A DCI reference without the "DCI-" prefix leaves the province empty, so the
                    ' method returns "".
                    If Parref.StartsWith("DCI-") Then
                        ' "DCI-AB001" gives "AB". The province comes from the reference itself, so
                        ' a result is returned even on the call that inserts the DCIN row below.
                        ParProvincia = Parref.Substring(4, 2)

                        If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                            SelectSQL = "SELECT distinct prov FROM DCIN where REFER=" & CTsql(Parref.Replace("DCI-", "DCIN-")) & ""
                            If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                                ' The insert runs while this method's EUROPE connection is still
                                ' open; ObjConDBAward is closed after it returns.
                                If Not ObjReaderDBAward.HasRows Then
                                    ' non esiste nella tabella dei Refer Castles Europei quindi faccio inserimento per verifica del particolare..
                                    ' in automatico.
                                    InsertRefAward_DAIN_DCIN(tipoAward.DCIN, Parref.Replace("DCI-", "DCIN-"))
                                End If
                                ObjReaderDBAward = Nothing
                            End If
                            ObjConDBAward.Close()
                        End If
                    End If
                Case tipoAward.IIA
                    ' The first two characters are taken directly: "AB12" gives "AB"; a shorter
                    ' reference throws, and the method returns "".
                    ParProvincia = Parref.Substring(0, 2)
                Case tipoAward.IIA_NEW
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        ' Doubling single quotes keeps a quote inside the reference from ending
                        ' the SQL literal.
                        SelectSQL = "SELECT distinct ex_iia FROM iia_new where codice_iia='" & Replace(Parref, "'", "''") & "'"
                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            While ObjReaderDBAward.Read
                                ' The province is the first two characters of ex_iia; a value
                                ' shorter than two characters throws, and the method returns "".
                                ParProvincia = (ObjReaderDBAward.Item("ex_iia") & "").ToString.Substring(0, 2)
                            End While
                        End If
                        ObjReaderDBAward = Nothing
                        ObjConDBAward.Close()
                    End If
                ' The DMI, DLI, DAV, DIA_IT and DVR cases differ only in table and key column. The
                ' last row read wins, and a missing row leaves the province empty.
                Case tipoAward.DMI
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DMI where REF_DMI=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                Case tipoAward.DLI
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DLI where referenza=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                Case tipoAward.DAV
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DAV where REF_DAV=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If

                ' If the reference is not yet in DAIN, it is inserted, but ParProvincia stays
                ' empty for this call. So the first lookup of a new DAIN reference returns "", and
                ' a later call finds the inserted row.
                Case tipoAward.DAIN
                    If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DAIN where REF_DAIN=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            Else
                                ' non contiene DAIN-
                                If Parref.StartsWith("DAIN-") AndAlso Parref.Length = 11 Then
                                    ' Only references of length 11 that start with "DAIN-" (the
                                    ' five-character prefix plus six more characters) are
                                    ' inserted.
                                    InsertRefAward_DAIN_DCIN(tipoAward.DAIN, Parref)
                                End If
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                Case tipoAward.DIA_IT
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DIA where REF_DIA=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If
                Case tipoAward.DVR
                    If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                        SelectSQL = "SELECT distinct prov FROM DVR where REF_DVR=" & CTsql(Parref) & ""

                        If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                            If ObjReaderDBAward.HasRows Then
                                While ObjReaderDBAward.Read
                                    ParProvincia = ObjReaderDBAward.Item("prov").ToString.Trim
                                End While
                            End If
                            ObjReaderDBAward = Nothing
                        End If
                        ObjConDBAward.Close()
                    End If

            End Select

            ' Returns before opening ITALY; award types without a case above always end here.
            If ParProvincia = "" Then Return ""

            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' d'altra parte potrei farmi gestire CAP anche diverso e riportare anche la prov selezionata..
                SelectSQL = "SELECT distinct province,code FROM italycap where code=" & CTsql(ParProvincia) & ""
                ' italycap can hold several rows for one code. DISTINCT on province and code
                ' narrows them, and the last row read sets the result.
                If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReaderDBAward.HasRows Then
                        While ObjReaderDBAward.Read
                            RetList = "[" & ObjReaderDBAward.Item("code") & "] " & ObjReaderDBAward.Item("province").ToString.Trim
                        End While
                    End If
                    ObjReaderDBAward = Nothing
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return RetList
    End Function

    ''' <summary>
    ''' Formats "[code] province" straight from a province code, with the same final lookup as
    ''' GetItalianProvFromRef; returns "" when the code is not in italycap.
    ''' </summary>
    Public Function GetWAIP_FromProv(ParProv As String) As String
        Dim RetList As String = ""
        Try
            Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing
            Dim SelectSQL As String = String.Empty

            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' d'altra parte potrei farmi gestire CAP anche diverso e riportare anche la prov selezionata..
                SelectSQL = "SELECT distinct province,code FROM italycap where code=" & CTsql(ParProv) & ""
                If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReaderDBAward.HasRows Then
                        While ObjReaderDBAward.Read
                            RetList = "[" & ObjReaderDBAward.Item("code") & "] " & ObjReaderDBAward.Item("province").ToString.Trim
                        End While
                    End If
                    ObjReaderDBAward = Nothing
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return RetList
    End Function

    ''' <summary>
    ''' Returns the distinct codice_iia of rows whose ex_iia begins with one of eight fixed
    ''' two-letter codes. The same eight codes appear in SetDataTable_SIA, so a change must be made
    ''' in both.
    ''' </summary>
    Public Function GetDataTable_SIA() As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = String.Empty

                SelectSQL = "SELECT distinct codice_iia as ref FROM iia_new WHERE "
                SelectSQL += "(left(ex_iia,2)='AG' or "
                SelectSQL += "left(ex_iia,2)='CT' or "
                SelectSQL += "left(ex_iia,2)='ME' or "
                SelectSQL += "left(ex_iia,2)='PA' or "
                SelectSQL += "left(ex_iia,2)='RG' or "
                SelectSQL += "left(ex_iia,2)='SC' or "
                SelectSQL += "left(ex_iia,2)='SR' or "
                SelectSQL += "left(ex_iia,2)='TP')"
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Fills objDt with a single trimmed ref column chosen by IsIIAnew. objDt becomes Nothing on an
    ''' exception and stays unchanged when the connection does not open.
    ''' </summary>
    Public Sub SetDataTable_SIA(ByRef objDt As DataTable, ByVal IsIIAnew As Boolean)
        Try
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = ""
                If IsIIAnew Then
                    ' For codice_iia values, the filter is the first letter against six fixed
                    ' letters.
                    SelectSQL = "SELECT distinct trim(codice_iia) as ref FROM iia_new WHERE "
                    SelectSQL += "(left(codice_iia,1)='E' or "
                    SelectSQL += "left(codice_iia,1)='G' or "
                    SelectSQL += "left(codice_iia,1)='H' or "
                    SelectSQL += "left(codice_iia,1)='I' or "
                    SelectSQL += "left(codice_iia,1)='S' or "
                    SelectSQL += "left(codice_iia,1)='U')"
                Else
                    ' For ex_iia values, the filter uses the same eight two-letter prefixes as
                    ' GetDataTable_SIA.
                    SelectSQL = "SELECT distinct trim(ex_iia) as ref FROM iia_new WHERE "
                    SelectSQL += "(left(ex_iia,2)='AG' or "
                    SelectSQL += "left(ex_iia,2)='CT' or "
                    SelectSQL += "left(ex_iia,2)='ME' or "
                    SelectSQL += "left(ex_iia,2)='PA' or "
                    SelectSQL += "left(ex_iia,2)='RG' or "
                    SelectSQL += "left(ex_iia,2)='SC' or "
                    SelectSQL += "left(ex_iia,2)='SR' or "
                    SelectSQL += "left(ex_iia,2)='TP')"
                End If
                FillNewDatSet(SelectSQL, objDt)
                ObjConDBAward.Close()
            End If

        Catch ex As Exception
            objDt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the table by hand instead of using FillNewDatSet, because each iia row must be
    ''' filtered on parData in code. If the connection does not open, the table comes back with no
    ''' columns at all.
    ''' </summary>
    Public Function GetDataTableIIA(ByVal code As Short, ByVal parData As Date) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim DtRow As System.Data.DataRow
                Dim SelectSQL As String = String.Empty
                Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing

                Dim ValidData As Boolean = False

                Dim objColCollection As DataColumnCollection = DtRet.Columns
                objColCollection.Add("codice", System.Type.GetType("System.String")).ReadOnly = True
                objColCollection.Add("descrizione", System.Type.GetType("System.String")).ReadOnly = True
                objColCollection.Add("gruppo", System.Type.GetType("System.String")).ReadOnly = True
                objColCollection.Add("iota", System.Type.GetType("System.String")).ReadOnly = True

                SelectSQL = "SELECT * FROM iia where code=" & code & ""
                If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While ObjReaderDBAward.Read
                        DtRow = DtRet.NewRow
                        DtRow("codice") = ObjReaderDBAward.Item("codice")
                        DtRow("descrizione") = ObjReaderDBAward.Item("descrizione")
                        DtRow("gruppo") = ObjReaderDBAward.Item("gruppo")
                        DtRow("iota") = ObjReaderDBAward.Item("iota")

                        ' Each row starts valid and is dropped when parData is before VALID_FROM
                        ' or after VALID_UNTIL. A null bound does not restrict, and the bounds are
                        ' inclusive, the same rule as the date pass of GetItalianProvince.
                        ' Rejected rows are created but never added, so they stay out of the
                        ' table.
                        ValidData = True
                        If Not IsDBNull(ObjReaderDBAward.Item("VALID_FROM")) Then
                            If parData < ObjReaderDBAward.Item("VALID_FROM") Then
                                ValidData = False
                            End If
                        End If
                        If Not IsDBNull(ObjReaderDBAward.Item("VALID_UNTIL")) Then
                            If parData > ObjReaderDBAward.Item("VALID_UNTIL") Then
                                ValidData = False
                            End If
                        End If
                        If ValidData Then
                            DtRet.Rows.Add(DtRow)
                        End If
                    End While
                End If
                ObjReaderDBAward = Nothing

                ' Columns are renamed by position after filling, so indexes 0 to 3 must follow the
                ' Add order above. An exception before this point returns the table with its
                ' original column names.
                DtRet.Columns(0).ColumnName = "IIA Reference"
                DtRet.Columns(1).ColumnName = "Island Name"
                DtRet.Columns(2).ColumnName = "Island Group"
                DtRet.Columns(3).ColumnName = "IOTA"


                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Unlike GetDataTableIIA, this applies no date filter; display names come from the SQL
    ''' aliases, and rows are sorted by codice_iia.
    ''' </summary>
    Public Function GetDataTableIIA_NEW(ByVal code As Short) As DataTable
        Dim DtRet As New DataTable
        Try
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = String.Empty

                SelectSQL = "SELECT codice_iia as [IIA Reference],descrizione as [Island Name],"
                SelectSQL += "gruppo_iia as [Island Group],IOTA,ex_iia as [Ex IIA]"
                SelectSQL += " FROM iia_new where code=" & code & " order by codice_iia asc"
                FillNewDatSet(SelectSQL, DtRet)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return DtRet
    End Function

    ''' <summary>
    ''' Returns the gruppo of an IIA code, or "" when it is not found; the last row read wins.
    ''' </summary>
    Public Function GetIIAgroup(ByVal ParIIA As String) As String
        Dim RetGroup As String = ""
        Try
            If OpenConnToDBAward("ITALY") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim SelectSQL As String = String.Empty
                Dim ObjReaderDBAward As System.Data.OleDb.OleDbDataReader = Nothing

                SelectSQL = "SELECT distinct gruppo FROM iia where codice='" & Replace(ParIIA, "'", "''") & "'"
                If OpenReaderOnDBAward(SelectSQL, ObjReaderDBAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    While ObjReaderDBAward.Read
                        ' A null gruppo cannot be converted to String. The exception is caught,
                        ' and the value held before this row is returned.
                        RetGroup = ObjReaderDBAward.Item("gruppo")
                    End While
                End If
                ObjReaderDBAward = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        Return RetGroup
    End Function
End Class
