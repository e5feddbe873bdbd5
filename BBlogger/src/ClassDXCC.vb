' Loads a Jet OLE DB reference database of DXCC country entities and resolves amateur callsigns
' against it. The constructor opens the database file under the application folder, copies the
' dxcc and buro tables into memory, and builds bureau, country and submode lookup lists from them.
' Callsign lookups run against the in-memory DxccTable: GetDXCC_Info picks a strategy from the
' call's suffix and prefix, then delegates to GetDXCC_Diretto, GetDXCC_Scalar or
' GetMultiDXCC_Russian. Each returned entry is checked against the QSO date and stamped with a
' local time from GetTimeDX. The remaining methods query the database directly through one shared
' connection, which each opens through OpenConnToDBDXCC and closes again when it has finished
' reading.
Imports System.Text.RegularExpressions

Public Class ClassDXCC
#Region "Declaration"

    ''' <summary>
    ''' Single connection shared by every method. OpenConnToDBDXCC opens it only when it is closed,
    ''' so a method that finds it already open reuses it. Each database method closes it again after
    ''' its read loop or on its error path.
    ''' </summary>
    Private ObjConDBDxcc As OleDb.OleDbConnection
    ''' <summary>
    ''' Full copy of the dxcc table, filled once by the constructor. GetDXCC_Scalar, GetDXCC_Diretto
    ''' and GetMultiDXCC_Russian filter this table in memory and never query the database. It stays
    ''' Nothing if the load failed; those lookups then throw inside their own Try and return an
    ''' empty list.
    ''' </summary>
    Public DxccTable As DataTable
    ''' <summary>
    ''' View over DxccTable, created only when the fill in GetDataTableDxcc produced a table.
    ''' </summary>
    Public vistaDxcc As DataView
    ''' <summary>
    ''' In-memory copy of the buro table. GetBureauOnCall and GetListBureau read it, so it must be
    ''' loaded before either of them runs.
    ''' </summary>
    Public BuroTable As DataTable
    ''' <summary>
    ''' Distinct non-empty bureau names other than "*", taken from BuroTable by GetListBureau.
    ''' </summary>
    Public ListBureau As ArrayList
    ''' <summary>
    ''' Maps a DXCC code (kept as text) to a country name. It is built from GetDXCCCountry with
    ''' deleted entities left out.
    ''' </summary>
    Public ListCountries As Hashtable
    ''' <summary>
    ''' Same code-to-name map as ListCountries, but built with deleted entities included.
    ''' </summary>
    Public ListCountriesDel As Hashtable
    ''' <summary>
    ''' Maps each mode in the hammode table to that row's submodes value.
    ''' </summary>
    Public ListSubModes As Hashtable
#End Region

#Region "Class Define"

    ''' <summary>
    ''' Order matters here: GetDataTableBuro must fill BuroTable before GetListBureau reads it. Each
    ''' loader catches its own errors, so a failing step leaves only its own field Nothing or empty
    ''' and the later loaders still run.
    ''' </summary>
    Public Sub New()
        Try
            Me.ObjConDBDxcc = New System.Data.OleDb.OleDbConnection
            Me.ObjConDBDxcc.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=<password>;"
            ' The pieces are joined into one semicolon-separated OLE DB connection string; the
            ' database file is dxcc.mdb in the filesdatabase folder beside the executable.
            Me.ObjConDBDxcc.ConnectionString &= "Data Source=" & Application.StartupPath & "\filesdatabase\dxcc.mdb;"
            Me.ObjConDBDxcc.ConnectionString &= "Jet OLEDB:Engine Type=5;"

            GetDataTableDxcc()
            GetDataTableBuro()
            GetListBureau()
            GetListRegularyCountries()
            GetListCompleteCountries()
            GetListSubModes()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads every hammode row into ListSubModes. Both columns go through NTV with an empty-string
    ''' default. A repeated mode makes Hashtable.Add throw; the outer Catch then ends the load, and
    ''' the entries added so far are kept.
    ''' </summary>
    Private Sub GetListSubModes()
        Try
            Dim sel As String = ""
            Dim ListCountriesEntity As New ArrayList
            ListSubModes = New Hashtable
            Dim ReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            sel = ""
            sel = "SELECT * from hammode"
            If OpenReaderOnDBDXCC(sel, ReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While ReadDbDxcc.Read
                    ListSubModes.Add(NTV(ReadDbDxcc("mode"), ""), NTV(ReadDbDxcc("submodes"), ""))
                Loop
                Me.ObjConDBDxcc.Close()
            End If

            ReadDbDxcc = Nothing
        Catch ex As Exception
        End Try
        ' Covers the path where the read loop threw before the Close inside the If was reached.
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
    End Sub

    ''' <summary>
    ''' Copies the whole dxcc table into DxccTable through a data adapter and then releases the
    ''' connection. If the connection cannot be opened, nothing is assigned and DxccTable stays
    ''' Nothing.
    ''' </summary>
    Private Sub GetDataTableDxcc()
        Try
            If Me.OpenConnToDBDXCC = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim ds As New DataSet("dxcc")
                DxccTable = New DataTable

                Dim SqlCountry As String = "SELECT * from dxcc"

                Dim daCountry As New OleDb.OleDbDataAdapter(SqlCountry, Me.ObjConDBDxcc)
                daCountry.Fill(ds, "dxcc")
                daCountry.Dispose()
                If ds.Tables.Count > 0 Then
                    DxccTable = ds.Tables(0)
                    vistaDxcc = New DataView(DxccTable)
                End If

                If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One resolved country entry as returned by the lookup methods. WPX holds either the caller's
    ''' prefix or ID_PREF followed by "0". TIMEDX holds the station's current local time from
    ''' GetTimeDX. None of the lookups here ever assigns VALID_FROM or VALID_UNTIL.
    ''' </summary>
    Public Structure DXCC
        Dim PREFIX As String
        Dim COUNTRY As String
        Dim CONT As String
        Dim CQ_ZONE As Short
        Dim ID_PREF As String
        Dim WPX As String
        Dim ITU_ZONE As Short
        Dim LOCATOR As String
        Dim CODEDXCC As Short
        Dim DELETED As String
        Dim VALID_FROM As Date
        Dim VALID_UNTIL As Date
        Dim TIMEDX As Date
        Dim EURA As String
        Dim EUCC As String
        Dim IOTA As String
        Dim IOTA_DESCR As String
    End Structure

    ''' <summary>
    ''' Main callsign-to-country entry point. The first ElseIf whose suffix and prefix test matches
    ''' sends the call to GetDXCC_Diretto with a fixed code; other calls use code 0. Only when that
    ''' returns nothing do the Russian regex check and the GetDXCC_Scalar fallback chain run. Any
    ''' exception ends the method and returns whatever list it holds at that point, so callers must
    ''' be ready for an empty list.
    ''' </summary>
    Public Function GetDXCC_Info(ParCall As String, ByVal DataQso As Date) As List(Of DXCC)
        Dim ListCountries As New List(Of DXCC)

        Try
            ' The HisCall, HisWPX and Portatile fields of this result drive every branch below.
            ' The suffix tests use ParCall as given, while the KG4 test uses HisCall.
            Dim Wpx As ClassBBlogger.InfoCallOm = BBL.GetOwnCallForDxccWpx(ParCall)

            ' For example, "SV2ABC/A" ends with "/A" and starts with "SV2", so it goes to
            ' GetDXCC_Diretto with code 180. Because the ElseIf chain stops at its first match,
            ' the order of these tests decides which code a call receives.
            If ParCall.EndsWith("/A") And (ParCall.StartsWith("SV2") Or ParCall.StartsWith("SW2") Or ParCall.StartsWith("SX2") Or ParCall.StartsWith("SY2") Or ParCall.StartsWith("SZ2") Or ParCall.StartsWith("J42")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 180)
            ElseIf ParCall.EndsWith("/A") And (ParCall.StartsWith("FO")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 508)
            ElseIf ParCall.EndsWith("/T") And (ParCall.StartsWith("FR")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 276)
            ElseIf ParCall.EndsWith("/G") And (ParCall.StartsWith("FR")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 99)
            ElseIf (ParCall.EndsWith("/J") Or ParCall.EndsWith("/E")) And (ParCall.StartsWith("FR")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 124)


            ElseIf ParCall.EndsWith("/W") And ParCall.StartsWith("FT") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 41)
            ElseIf ParCall.EndsWith("/X") And ParCall.StartsWith("FT") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 131)
            ElseIf ParCall.EndsWith("/Z") And ParCall.StartsWith("FT") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 10)


            ElseIf ParCall.EndsWith("/M") And ParCall.StartsWith("FO") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 509)


            ElseIf ParCall.EndsWith("/C") And ParCall.StartsWith("FO") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 36)

            ElseIf ParCall.EndsWith("/R") And ParCall.StartsWith("3D2") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 460)
            ElseIf ParCall.EndsWith("/C") And ParCall.StartsWith("3D2") Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 489)
            ElseIf ParCall.EndsWith("/N") And (ParCall.StartsWith("E5") Or ParCall.StartsWith("ZK1")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 191)
            ElseIf ParCall.EndsWith("/S") And (ParCall.StartsWith("E5") Or ParCall.StartsWith("ZK1")) Then
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 234)

            ElseIf Wpx.HisCall.StartsWith("KG4") Then
                Dim Chck As String = Wpx.HisCall.Replace(Wpx.HisWPX, "")

                If Chck.Length = 1 Or Chck.Length = 3 Then ' guantanamo
                    ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 291)
                Else
                    ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 105)
                End If
            Else
                ' ************************************************** CASI DI UN PAESE NORMALE
                ListCountries = GetDXCC_Diretto(ParCall, DataQso, Wpx.HisWPX, 0)
            End If

            If ListCountries.Count = 0 Then
                ' The patterns have no anchors, so a match anywhere inside HisWPX counts, and
                ' IgnoreCase also accepts lower case. Each pattern needs two digits: "R90" and
                ' "UA10" match, while "RA3" matches none of them.
                If Wpx.HisWPX.StartsWith("R") Or Wpx.HisWPX.StartsWith("U") Then
                    Dim Rexpression As String = ""
                    Dim OkRussianPfx As Boolean = False
                    Rexpression = "[R][0-9][0-9]"
                    Dim re1 As New Regex(Rexpression, RegexOptions.IgnoreCase)
                    If re1.Match(Wpx.HisWPX).Success Then
                        OkRussianPfx = True
                    Else
                        Rexpression = "[R][A-Z][0-9][0-9]"
                        Dim re2 As New Regex(Rexpression, RegexOptions.IgnoreCase)
                        If re2.Match(Wpx.HisWPX).Success Then
                            OkRussianPfx = True
                        Else
                            Rexpression = "[U][A-I][0-9][0-9]"
                            Dim re3 As New Regex(Rexpression, RegexOptions.IgnoreCase)
                            If re3.Match(Wpx.HisWPX).Success Then
                                OkRussianPfx = True
                            Else
                                Rexpression = "[U][0-9][0-9]"
                                Dim re4 As New Regex(Rexpression, RegexOptions.IgnoreCase)
                                If re4.Match(Wpx.HisWPX).Success Then
                                    OkRussianPfx = True
                                End If
                            End If

                        End If
                    End If
                    If OkRussianPfx Then
                        ' A matching R or U prefix returns the fixed candidate list at once, and
                        ' the GetDXCC_Scalar fallbacks below are skipped.
                        ListCountries = Me.GetMultiDXCC_Russian(Wpx.HisWPX)
                        Return ListCountries
                    End If
                End If

                ' A call containing "/" is first searched by its Portatile value; any other call
                ' is searched by HisCall.
                If ParCall.Contains("/") Then
                    ListCountries = Me.GetDXCC_Scalar(Wpx.Portatile, DataQso, Wpx.HisWPX)
                Else
                    ListCountries = Me.GetDXCC_Scalar(Wpx.HisCall, DataQso, Wpx.HisWPX)
                End If
                ' When that first search finds nothing, the WPX prefix is searched instead. When
                ' its first entry has code 999 and the call contains "/", the result is replaced
                ' by a search on the bare HisCall.
                If ListCountries.Count = 0 Then
                    ListCountries = Me.GetDXCC_Scalar(Wpx.HisWPX, DataQso, Wpx.HisWPX)
                ElseIf ListCountries.Item(0).CODEDXCC = 999 And ParCall.Contains("/") Then
                    ListCountries = Me.GetDXCC_Scalar(Wpx.HisCall, DataQso, Wpx.HisWPX)
                End If

                ' Last resort: if even the WPX search found nothing, the bare HisCall is searched.
                If ListCountries.Count = 0 Then
                    ListCountries = Me.GetDXCC_Scalar(Wpx.HisCall, DataQso, Wpx.HisWPX)
                End If

            End If
        Catch ex As Exception
        End Try
        Return ListCountries
    End Function

    ''' <summary>
    ''' The actual prefix matters only as the stored WPX and for the "RI" test. The lookup always
    ''' reads the rows for three fixed prefixes: R0A, R1A, and then R1ANF for calls starting with RI
    ''' or RA2 for all others. One entry per distinct country name is kept, in that order. No date
    ''' check is made and TIMEDX is left unset, so the caller receives candidates, not a single
    ''' answer.
    ''' </summary>
    Private Function GetMultiDXCC_Russian(ByVal ParWpx As String) As List(Of DXCC)

        Dim ListCountriesRussian As New List(Of DXCC)

        Try
            Dim DxCompilato As New DXCC
            Dim ExistCnt As Boolean = False
            Dim PrefRussian As String = ""
            For II As Short = 1 To 3

                PrefRussian = ""

                If II = 1 Then
                    PrefRussian = "R0A"
                ElseIf II = 2 Then
                    PrefRussian = "R1A"
                ElseIf II = 3 Then
                    If ParWpx.StartsWith("RI") Then
                        PrefRussian = "R1ANF"
                    Else
                        PrefRussian = "RA2"
                    End If
                End If

                ' The filter uses DataTable.Select expression syntax, with the prefix as a quoted
                ' string literal.
                Dim CercaDx As String = "prefix='" & PrefRussian & "'"


                Dim foundDXCCx() As Data.DataRow 'DataRow
                foundDXCCx = DxccTable.Select(CercaDx)
                Dim thiXDataRow As DataRow
                For Each thiXDataRow In foundDXCCx
                    DxCompilato = New DXCC
                    DxCompilato.WPX = ParWpx
                    DxCompilato.PREFIX = (thiXDataRow("PREFIX").ToString & "").Trim
                    DxCompilato.COUNTRY = (thiXDataRow("COUNTRY").ToString & "").Trim
                    DxCompilato.CONT = (thiXDataRow("CONT").ToString & "").Trim
                    DxCompilato.CQ_ZONE = Val(thiXDataRow("CQ_ZONE"))
                    DxCompilato.ID_PREF = (thiXDataRow("ID_PREF").ToString & "").Trim
                    DxCompilato.ITU_ZONE = Val(thiXDataRow("ITU_ZONE"))
                    DxCompilato.LOCATOR = (thiXDataRow("LOCATOR").ToString & "").Trim
                    DxCompilato.CODEDXCC = Val(thiXDataRow("CODE"))
                    DxCompilato.DELETED = (thiXDataRow("DELETED").ToString & "").Trim
                    DxCompilato.EURA = ""
                    DxCompilato.IOTA = ""
                    DxCompilato.EUCC = ""
                    DxCompilato.IOTA_DESCR = ""
                    DxCompilato.DELETED = ""
                    ' These columns may be missing from the table. The first missing one throws
                    ' and skips the assignments after it, which keep the empty strings set just
                    ' above. For example, without EUCC, EURA is filled and EUCC, IOTA and
                    ' IOTA_DESCR stay "".
                    Try
                        DxCompilato.EURA = (thiXDataRow("EURA").ToString & "").Trim
                        DxCompilato.EUCC = (thiXDataRow("EUCC").ToString & "").Trim
                        DxCompilato.IOTA = (thiXDataRow("IOTA").ToString & "").Trim
                        DxCompilato.IOTA_DESCR = (thiXDataRow("IOTA_DESCR").ToString & "").Trim
                    Catch ex As Exception

                    End Try

                    ' A country name already in the list is not added again, so the first row read
                    ' for each country wins.
                    ExistCnt = False
                    For Each ZzDxCompilato In ListCountriesRussian
                        If ZzDxCompilato.COUNTRY = DxCompilato.COUNTRY Then
                            ExistCnt = True
                            Exit For
                        End If
                    Next
                    If Not ExistCnt Then
                        ListCountriesRussian.Add(DxCompilato)
                    End If

                    DxCompilato = New DXCC
                Next

            Next
        Catch ex As Exception
        End Try

        Return ListCountriesRussian

    End Function

    ''' <summary>
    ''' Longest-prefix match: ParSearch is cut one character at a time from its full length down to
    ''' one character. Each prefix is looked up exactly, and the loop stops at the first length that
    ''' yields at least one date-valid row. For example, "IK2ABC" tries "IK2ABC", "IK2AB", "IK2A",
    ''' "IK2", "IK" and "I". An empty ParSearch runs no loop and returns an empty list.
    ''' </summary>
    Private Function GetDXCC_Scalar(ByVal ParSearch As String, ByVal DataQso As Date, ByVal hisWpx As String) As List(Of DXCC)
        ' ************************************************************************************************************************
        ' COMPLETAMENTO di un nominativo che contiene / oppure Prefisso Compreso di ID_PREF COMPLETO
        '*************************************************************************************************************************
        Dim ListCountries As New List(Of DXCC)
        Try
            Dim DxCompilato As New DXCC
            Dim OkWpx As Boolean = False
            Dim addWpx As Boolean = False
            Dim PrefDaCercare As String = String.Empty
            ' VADO QUI SOTTO a ricercare in funzione del dxcc relativo al prefix uscito fuori dal prefisso normale
            Dim L As Short = ParSearch.Length + 1
            DxccTable.DefaultView.Sort = "VALID_FROM DESC"
            For i As Short = 0 To ParSearch.Length - 1
                ' Lets the UI message loop run during a potentially long search.
                Application.DoEvents()
                L = L - 1
                PrefDaCercare = ParSearch.Substring(0, L)

                ' The prefix is passed through CTsql to build the literal in the Select filter.
                Dim CercaDx As String = "prefix=" & CTsql(PrefDaCercare) & ""
                Dim foundDXCCx() As Data.DataRow 'DataRow

                foundDXCCx = DxccTable.Select(CercaDx)
                Dim thiXDataRow As DataRow
                For Each thiXDataRow In foundDXCCx
                    Application.DoEvents()
                    DxCompilato = New DXCC
                    ' With no WPX supplied, the WPX is built from the row's ID_PREF plus "0"; an
                    ' ID_PREF of "I", for example, gives "I0".
                    If hisWpx = "" Then
                        DxCompilato.WPX = thiXDataRow("ID_PREF").ToString & "0"
                    Else
                        DxCompilato.WPX = hisWpx
                    End If

                    DxCompilato.PREFIX = (thiXDataRow("PREFIX").ToString & "").Trim
                    DxCompilato.COUNTRY = (thiXDataRow("COUNTRY").ToString & "").Trim
                    DxCompilato.CONT = (thiXDataRow("CONT").ToString & "").Trim
                    DxCompilato.CQ_ZONE = Val(thiXDataRow("CQ_ZONE"))
                    DxCompilato.ID_PREF = (thiXDataRow("ID_PREF").ToString & "").Trim
                    DxCompilato.ITU_ZONE = Val(thiXDataRow("ITU_ZONE"))
                    DxCompilato.LOCATOR = (thiXDataRow("LOCATOR").ToString & "").Trim
                    DxCompilato.CODEDXCC = Val(thiXDataRow("CODE"))
                    DxCompilato.DELETED = (thiXDataRow("DELETED").ToString & "").Trim
                    DxCompilato.EURA = ""
                    DxCompilato.IOTA = ""
                    DxCompilato.IOTA_DESCR = ""
                    DxCompilato.EUCC = ""
                    Try
                        DxCompilato.EURA = (thiXDataRow("EURA").ToString & "").Trim
                        DxCompilato.EUCC = (thiXDataRow("EUCC").ToString & "").Trim
                        DxCompilato.IOTA = (thiXDataRow("IOTA").ToString & "").Trim
                        DxCompilato.IOTA_DESCR = (thiXDataRow("IOTA_DESCR").ToString & "").Trim
                    Catch ex As Exception

                    End Try
                    ' *********************************************************************************
                    ' CONTROLLO DELLA CONGRUENZA TEMPORALE DEL DXCC
                    ' *********************************************************************************
                    OkWpx = True
                    ' Both bounds are inclusive, and a Null bound is open. The values are turned
                    ' into text and then converted to Date with CType, so that conversion follows
                    ' the current culture's date format. A row whose dates fail to convert throws
                    ' out of this loop into the outer Catch, which returns the list collected so
                    ' far.
                    If Not IsDBNull(thiXDataRow("VALID_FROM")) Then
                        If DataQso < CType(thiXDataRow("VALID_FROM").ToString, Date) Then OkWpx = False
                    End If
                    If Not IsDBNull(thiXDataRow("VALID_UNTIL")) Then
                        If DataQso > CType(thiXDataRow("VALID_UNTIL").ToString, Date) Then OkWpx = False
                    End If
                    ' *********************************************************************************
                    Try
                        If OkWpx Then
                            ' A row that is valid on the QSO date is reported with DELETED
                            ' cleared, even if the table marks it as deleted.
                            DxCompilato.DELETED = ""
                            '*********************************************************************************
                            addWpx = False

                            ' Only one entry per country name is kept; later valid rows for the
                            ' same name are dropped.
                            For Each ZzDxCompilato As DXCC In ListCountries
                                If ZzDxCompilato.COUNTRY = DxCompilato.COUNTRY Then
                                    addWpx = True


                                    Exit For
                                End If
                            Next


                            If Not addWpx Then
                                ' Concatenating with "" turns a Null offset or legal_h into an
                                ' empty string. An empty offset makes GetTimeDX return the default
                                ' Date.
                                DxCompilato.TIMEDX = Me.GetTimeDX(thiXDataRow("offset") & "", thiXDataRow("legal_h") & "")
                                ListCountries.Add(DxCompilato)
                            End If

                        End If
                    Catch ex As Exception

                    End Try
                    DxCompilato = New DXCC
                Next
                ' The first prefix length that produces any entry ends the search, so shorter
                ' prefixes are never looked at.
                If ListCountries.Count > 0 Then Exit For
            Next
        Catch ex As Exception

        End Try
        Return ListCountries
    End Function

    ''' <summary>
    ''' Runs up to four filter passes over DxccTable and stops at the first pass that yields a
    ''' date-valid entry. Pass 1 looks up the whole call as a prefix; pass 2 needs both ParCode and
    ''' the WPX prefix to match; pass 3 uses the WPX prefix alone; pass 4 takes any row with
    ''' ParCode. Passes 2 and 4 run only when ParCode is above zero. An apostrophe in ParCall or
    ''' ParWpx breaks the filter; Select then throws, and the outer Catch returns the list as it
    ''' stands.
    ''' </summary>
    Public Function GetDXCC_Diretto(ByVal ParCall As String, ByVal DataQso As Date, ByVal ParWpx As String, ParCode As Short) As List(Of DXCC)
        Dim ListCountries As New List(Of DXCC)
        Try
            Dim OkDxcc As Boolean = False
            Dim addWpx As Boolean = False
            Dim PrefDaCercare As String = String.Empty
            Dim DxCompilato As New DXCC
            Dim CercaDx As String = String.Empty
            Dim NrCiclo As Short = 0
            DxccTable.DefaultView.Sort = "VALID_FROM DESC"

            For NrCiclo = 1 To 4
                CercaDx = ""

                If NrCiclo = 1 Then
                    CercaDx = "prefix='" & ParCall & "'"
                ElseIf NrCiclo = 2 Then
                    If ParCode > 0 Then CercaDx = "code=" & ParCode & " And prefix='" & ParWpx & "'"
                ElseIf NrCiclo = 3 Then
                    CercaDx = "prefix='" & ParWpx & "'"
                ElseIf NrCiclo = 4 Then
                    If ParCode > 0 Then CercaDx = "code=" & ParCode
                End If

                ' A pass left with an empty filter (code 0 on passes 2 and 4) is skipped.
                If CercaDx <> "" Then
                    Dim foundDXCCx() As Data.DataRow 'DataRow

                    foundDXCCx = DxccTable.Select(CercaDx)
                    Dim thiXDataRow As DataRow

                    For Each thiXDataRow In foundDXCCx
                        Application.DoEvents()
                        DxCompilato = New DXCC
                        If ParWpx = "" Then
                            DxCompilato.WPX = thiXDataRow("ID_PREF").ToString & "0"
                        Else
                            DxCompilato.WPX = ParWpx
                        End If
                        DxCompilato.PREFIX = (thiXDataRow("PREFIX").ToString & "").Trim
                        DxCompilato.COUNTRY = (thiXDataRow("COUNTRY").ToString & "").Trim
                        DxCompilato.CONT = (thiXDataRow("CONT").ToString & "").Trim
                        DxCompilato.CQ_ZONE = Val(thiXDataRow("CQ_ZONE"))
                        DxCompilato.ID_PREF = (thiXDataRow("ID_PREF").ToString & "").Trim
                        DxCompilato.ITU_ZONE = Val(thiXDataRow("ITU_ZONE").ToString)
                        DxCompilato.LOCATOR = (thiXDataRow("LOCATOR").ToString & "").Trim
                        DxCompilato.CODEDXCC = Val(thiXDataRow("CODE").ToString)
                        DxCompilato.DELETED = (thiXDataRow("DELETED").ToString & "").Trim
                        DxCompilato.EURA = ""
                        DxCompilato.IOTA = ""
                        DxCompilato.IOTA_DESCR = ""
                        DxCompilato.EUCC = ""
                        Try
                            DxCompilato.EUCC = (thiXDataRow("EUCC").ToString & "").Trim
                            DxCompilato.EURA = (thiXDataRow("EURA").ToString & "").Trim
                            DxCompilato.IOTA = (thiXDataRow("IOTA").ToString & "").Trim
                            DxCompilato.IOTA_DESCR = (thiXDataRow("IOTA_DESCR").ToString & "").Trim
                        Catch ex As Exception

                        End Try

                        ' *********************************************************************************
                        ' CONTROLLO DELLA CONGRUENZA TEMPORALE DEL DXCC
                        ' *********************************************************************************
                        OkDxcc = True
                        ' Same inclusive date window as in GetDXCC_Scalar: a Null bound is open,
                        ' and non-Null bounds are parsed from text with CType.
                        If Not IsDBNull(thiXDataRow("VALID_FROM")) Then
                            If DataQso < CType(thiXDataRow("VALID_FROM").ToString, Date) Then OkDxcc = False
                        End If
                        If Not IsDBNull(thiXDataRow("VALID_UNTIL")) Then
                            If DataQso > CType(thiXDataRow("VALID_UNTIL").ToString, Date) Then OkDxcc = False
                        End If
                        ' *********************************************************************************

                        Try
                            If OkDxcc Then
                                DxCompilato.DELETED = ""

                                addWpx = False

                                For Each ZzDxCompilato In ListCountries
                                    If ZzDxCompilato.COUNTRY = DxCompilato.COUNTRY Then
                                        addWpx = True
                                        Exit For
                                    End If
                                Next


                                If Not addWpx Then
                                    DxCompilato.TIMEDX = Me.GetTimeDX(thiXDataRow("offset").ToString & "", thiXDataRow("legal_h").ToString & "")
                                    ListCountries.Add(DxCompilato)
                                End If


                            End If
                        Catch ex As Exception

                        End Try
                        DxCompilato = New DXCC
                    Next
                    ' A pass whose rows are all outside the date window adds nothing, so control
                    ' falls through to the next, broader pass.
                    If ListCountries.Count > 0 Then
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return ListCountries
    End Function

    ''' <summary>
    ''' Returns the current local time for a station: UTC now plus the offset, then one extra hour
    ''' for a daylight code in the listed months. An empty offset exits at once and returns the
    ''' default Date. Any parsing error is swallowed, returning whatever value had been assigned so
    ''' far.
    ''' </summary>
    Public Function GetTimeDX(ByVal tOffset As String, ByVal tLegal As String) As Date
        Try
            If tOffset = "" Then Exit Function
            Dim OffsetMin As Integer = 0
            Dim Oreff, MinEff As Integer
            Dim ParteDec As Single
            ' The digits after the comma are read as hundredths of an hour, multiplied by 0.6 to
            ' give minutes. For example, "5,75" gives 300 + 45 = 345 minutes, while "5,5" adds
            ' only 3 minutes.
            If tOffset.Contains(",") Then
                Oreff = Val(tOffset.Substring(0, tOffset.IndexOf(",")))

                ' The fraction takes the sign of the hours, so "-3,50" gives
                ' -180 - 30 = -210 minutes.
                ParteDec = 60 / (100 / Val(tOffset.Substring(tOffset.IndexOf(",") + 1)))
                ' The sign comes from the leading minus of the text rather than from the hours, so
                ' "-0,30" still gives -18 minutes even though its hours part is zero.
                If tOffset.Trim.StartsWith("-") Then ParteDec = -ParteDec
                MinEff = Oreff * 60 + ParteDec
                OffsetMin = MinEff

            Else
                OffsetMin = CInt(Val(tOffset)) * 60
            End If

            ' The base time is the machine's current clock converted to UTC, not any QSO time.
            Dim Gmt As Date = Now
            Gmt = Gmt.ToUniversalTime
            GetTimeDX = Gmt.AddMinutes(OffsetMin)
            ' APPLICAZIONE OFFSET DI LEGAL HOUR
            Select Case tLegal
                Case "YN"
                    Select Case Now.Month
                        Case 4 To 10
                            GetTimeDX = GetTimeDX.AddHours(1)
                    End Select
                Case "YB"
                    Select Case Now.Month
                        Case 1, 2, 11, 12
                            GetTimeDX = GetTimeDX.AddHours(1)
                    End Select
                Case "YS"
                    Select Case Now.Month
                        Case 1, 2, 3, 10, 11, 12
                            GetTimeDX = GetTimeDX.AddHours(1)
                    End Select
            End Select

        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "Funzioni WAZ"
    ''' <summary>
    ''' Returns the distinct names of entities that are not deleted, with code below 900 and an
    ''' id_pref other than empty or "*". All rows with code 296 share one "SERBIA" key, so only the
    ''' first of them adds its name. Names are compared after Trim, and GoTo NextRecord skips the
    ''' Add for a repeat.
    ''' </summary>
    Public Function GetWazCountry() As ArrayList
        Dim ListCountriesEntity As New ArrayList
        Dim DxccContribuite As New Hashtable
        Try
            Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            Dim sel As String = ""
            sel = "SELECT DISTINCT country,deleted,code FROM dxcc"
            sel &= " where id_pref <> '' and id_pref <> '*' and code < 900"
            If OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    Try
                        Application.DoEvents()
                        ' Concatenating with "" lets a Null deleted value pass as not deleted.
                        If Not CStr(SelReadDbDxcc("deleted") & "").Contains("*") Then ' Country Not deleted
                            ' **************************************************************************
                            ' Serbia modifique dissolution potrebbe non funzionare
                            If SelReadDbDxcc("code") = 296 Then 'Serbia and Montenegro to dissolve not work
                                If DxccContribuite.ContainsKey("SERBIA") Then GoTo NextRecord
                                DxccContribuite.Add("SERBIA", "DXCC")
                            Else
                                If DxccContribuite.ContainsKey(SelReadDbDxcc("country").ToString.Trim) Then GoTo NextRecord
                                DxccContribuite.Add(SelReadDbDxcc("country").ToString.Trim, "DXCC")
                            End If
                            ' *****************************************************************************************

                            ListCountriesEntity.Add(SelReadDbDxcc("country").ToString.Trim)
                        End If
                    Catch ex As Exception

                    End Try
NextRecord:
                Loop
                ' The connection is closed only after the reader has been fully read.
                Me.ObjConDBDxcc.Close()
            End If
            SelReadDbDxcc = Nothing
        Catch ex As Exception
        End Try

        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        DxccContribuite = Nothing
        Return ListCountriesEntity
    End Function
#End Region

#Region "Funzioni DIAMOND"
    ''' <summary>
    ''' Returns every diamond row as a "prefix|country" string built from pfx_37 and country_37; a
    ''' Null column gives an empty side.
    ''' </summary>
    Public Function GetDXCCCountryDiamond() As ArrayList
        Dim ArPrefix As New ArrayList
        Try
            Dim ReadDB As OleDb.OleDbDataReader = Nothing
            Dim Sel As String = String.Empty
            Dim RecToWrite As String = String.Empty
            Sel = "SELECT pfx_37 as p,country_37 as c FROM diamond"
            If Me.OpenReaderOnDBDXCC(Sel, ReadDB) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While ReadDB.Read
                    RecToWrite = ReadDB("p").ToString & "|" & ReadDB("c").ToString
                    ArPrefix.Add(RecToWrite)
                Loop
                Me.ObjConDBDxcc.Close()
            End If
            ReadDB = Nothing
        Catch ex As Exception
        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return ArPrefix
    End Function
    ''' <summary>
    ''' Longest-prefix search run against the database itself: the prefix is trimmed from its full
    ''' length down to one character. At the first length that returns rows, every non-empty diamond
    ''' column of those rows is collected and the loop ends. An empty prefix runs no query and
    ''' returns an empty list.
    ''' </summary>
    Public Function GetVintageCountry(ByVal prefix As String) As ArrayList
        Dim diamondDXCC As New ArrayList
        Try
            Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            Dim sel As String = ""
            Dim PrefixPrec As String = ""
            Dim Lung As Short = prefix.Length

            For i As Short = 0 To prefix.Length - 1
                PrefixPrec = prefix.Substring(0, Lung)

                sel = "SELECT DISTINCT diamond_dxcc,"
                sel &= "diamond_dxcc_2,"
                sel &= "diamond_dxcc_3,"
                sel &= "diamond_dxcc_4 FROM dxcc"
                sel &= " where prefix=" & CTsql(PrefixPrec)

                If OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If SelReadDbDxcc.HasRows Then
                        Do While SelReadDbDxcc.Read
                            If NTV(SelReadDbDxcc("diamond_dxcc"), "") <> "" Then diamondDXCC.Add(SelReadDbDxcc("diamond_dxcc").ToString.Trim)
                            If NTV(SelReadDbDxcc("diamond_dxcc_2"), "") <> "" Then diamondDXCC.Add(SelReadDbDxcc("diamond_dxcc_2").ToString.Trim)
                            If NTV(SelReadDbDxcc("diamond_dxcc_3"), "") <> "" Then diamondDXCC.Add(SelReadDbDxcc("diamond_dxcc_3").ToString.Trim)
                            If NTV(SelReadDbDxcc("diamond_dxcc_4"), "") <> "" Then diamondDXCC.Add(SelReadDbDxcc("diamond_dxcc_4").ToString.Trim)
                        Loop
                        Exit For
                    Else
                        ' An OLE DB connection cannot run a second command while a reader is still
                        ' open on it. Closing here lets the next OpenReaderOnDBDXCC reopen the
                        ' connection cleanly for the shorter prefix.
                        Me.ObjConDBDxcc.Close()
                    End If
                End If
                Lung -= 1
            Next

            SelReadDbDxcc = Nothing
        Catch ex As Exception
        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return diamondDXCC
    End Function
    ''' <summary>
    ''' Returns the distinct combinations of the four diamond columns, renamed for display, where
    ''' the first column is not empty. It returns Nothing when the fill produced no table.
    ''' </summary>
    Public Function GetDataTableVintage() As DataTable
        Dim ds As New DataSet
        Try
            ' Opens the connection directly, without OpenConnToDBDXCC, and then checks the
            ' resulting state.
            If Me.ObjConDBDxcc.State = ConnectionState.Closed Then Me.ObjConDBDxcc.Open()
            If Me.ObjConDBDxcc.State = ConnectionState.Open Then
                Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
                Dim sel As String = ""

                sel = "SELECT DISTINCT "
                sel &= "diamond_dxcc as [COUNTRY 1],"
                sel &= "diamond_dxcc_2 as [COUNTRY 2],"
                sel &= "diamond_dxcc_3 as [COUNTRY 3],"
                sel &= "diamond_dxcc_4 as [COUNTRY 4]"
                sel &= " FROM dxcc where diamond_dxcc <> ''"
                Dim da As New OleDb.OleDbDataAdapter(sel, Me.ObjConDBDxcc)
                da.Fill(ds)
                da.Dispose()
                SelReadDbDxcc = Nothing
                Me.ObjConDBDxcc.Close()

            End If

        Catch ex As Exception

        End Try
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "Funzioni Awards"
    ''' <summary>
    ''' Returns the distinct codes below 900 as trimmed strings. With ParDeleted False, only rows
    ''' whose deleted field is Null or empty are read.
    ''' </summary>
    Public Function GetDXCCCountryForAwards(ParDeleted As Boolean) As ArrayList
        Dim ListCountriesEntity As New ArrayList
        Try
            Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            Dim sel As String = ""
            sel = "SELECT DISTINCT code FROM dxcc where code < 900"
            If Not ParDeleted Then sel &= " and (deleted is null or deleted ='')"
            If OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    ListCountriesEntity.Add(SelReadDbDxcc("code").ToString.Trim)
                Loop
                Me.ObjConDBDxcc.Close()
            End If
        Catch ex As Exception
        End Try

        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return ListCountriesEntity
    End Function
#End Region

#Region "WPX DXCC JOTA"
    ''' <summary>
    ''' Joins the codes below 900 marked "*" as deleted into one comma-separated string, such as
    ''' "a,b" from the built text "a,b,". It returns an empty string when there are none or when the
    ''' read fails.
    ''' </summary>
    Public Function GetListOfDeletedCodeDxcc() As String
        Dim outList As String = ""
        Try
            Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            Dim sel As String = ""
            sel = "SELECT DISTINCT code FROM dxcc where code < 900 and deleted='*'"
            If OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    outList &= SelReadDbDxcc("code").ToString.Trim & ","
                Loop
                Me.ObjConDBDxcc.Close()
            End If
        Catch ex As Exception
        End Try

        ' Removes the comma left after the last code.
        If outList.EndsWith(",") Then outList = outList.Substring(0, outList.Length - 1)

        Return outList
    End Function

    ''' <summary>
    ''' Returns the dxcc rows for one country name that are valid on Pardata, with every value as
    ''' text and a "*" deleted flag shown as "Deleted". The columns are renamed for display at the
    ''' end, so callers must use names such as "Country" and "WAC Zone". If the connection cannot be
    ''' opened, the table comes back with no columns at all.
    ''' </summary>
    Public Function GetDXCCSpecificCode(ParCountry As String, ByVal Pardata As Date) As DataTable
        Dim dt As New DataTable
        Try
            If Me.OpenConnToDBDXCC = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim rw As DataRow
                Dim sel As String = String.Empty
                Dim SelReadDbDxcc As OleDb.OleDbDataReader = Nothing
                Dim ValidTime As Boolean = False

                With dt.Columns
                    .Add("COUNTRY", Type.GetType("System.String")).ReadOnly = True
                    .Add("cont", Type.GetType("System.String")).ReadOnly = True
                    .Add("cq_zone", Type.GetType("System.String")).ReadOnly = True
                    .Add("itu_zone", Type.GetType("System.String")).ReadOnly = True
                    .Add("deleted", Type.GetType("System.String")).ReadOnly = True
                    .Add("code", Type.GetType("System.String")).ReadOnly = True
                    .Add("id_pref", Type.GetType("System.String")).ReadOnly = True
                    .Add("valid_from", Type.GetType("System.String")).ReadOnly = True
                    .Add("valid_until", Type.GetType("System.String")).ReadOnly = True
                    .Add("prefix", Type.GetType("System.String")).ReadOnly = True
                    .Add("locator", Type.GetType("System.String")).ReadOnly = True
                End With


                sel &= "SELECT distinct COUNTRY,CONT,CQ_ZONE,"
                sel &= "ITU_ZONE,DELETED,VALID_FROM,VALID_UNTIL,CODE,ID_PREF,PREFIX,LOCATOR"
                sel &= " from dxcc where country=" & CTsql(ParCountry)
                sel &= " ORDER BY country ASC"

                If Me.OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                    Do While SelReadDbDxcc.Read
                        rw = dt.NewRow
                        ' Column lookup by name in a DataTable is case-insensitive, so "country"
                        ' finds the "COUNTRY" column defined above.
                        rw("country") = SelReadDbDxcc("country") & ""
                        rw("cont") = SelReadDbDxcc("cont") & ""
                        rw("cq_zone") = SelReadDbDxcc("cq_zone") & ""
                        rw("itu_zone") = SelReadDbDxcc("itu_zone") & ""
                        rw("deleted") = IIf(SelReadDbDxcc("deleted") & "" = "*", "Deleted", "")
                        rw("code") = SelReadDbDxcc("code") & ""
                        rw("id_pref") = SelReadDbDxcc("id_pref") & ""
                        rw("valid_from") = SelReadDbDxcc("valid_from") & ""
                        rw("valid_until") = SelReadDbDxcc("valid_until") & ""
                        rw("prefix") = SelReadDbDxcc("prefix") & ""
                        rw("locator") = SelReadDbDxcc("locator") & ""
                        ValidTime = True
                        ' *********************************************************************************
                        ' CONTROLLO DELLA CONGRUENZA TEMPORALE DEL DXCC
                        ' *********************************************************************************
                        If Not IsDBNull(SelReadDbDxcc("VALID_FROM")) Then

                            If Pardata < SelReadDbDxcc("VALID_FROM") Then
                                ValidTime = False
                            End If
                        End If
                        If Not IsDBNull(SelReadDbDxcc("VALID_UNTIL")) Then

                            If Pardata > SelReadDbDxcc("VALID_UNTIL") Then
                                ValidTime = False
                            End If
                        End If
                        ' *********************************************************************************
                        If ValidTime Then dt.Rows.Add(rw)


                    Loop
                End If
                SelReadDbDxcc = Nothing
                ' Renaming happens only after all rows are added, because the code above addresses
                ' the columns by their original names.
                dt.Columns(0).ColumnName = "Country"
                dt.Columns(1).ColumnName = "WAC Zone"
                dt.Columns(2).ColumnName = "CQ Zone"
                dt.Columns(3).ColumnName = "ITU Zone"
                dt.Columns(4).ColumnName = "Info"
                dt.Columns(5).ColumnName = "Code"
                dt.Columns(6).ColumnName = "PFX"
                dt.Columns(7).ColumnName = "FROM"
                dt.Columns(8).ColumnName = "UNTIL"
                dt.Columns(9).ColumnName = "PREFIX"
                dt.Columns(10).ColumnName = "LOCATOR"
            End If

        Catch ex As Exception
        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return dt
    End Function

    ''' <summary>
    ''' Returns the first id_pref stored for the code, skipping empty and "*" values, or an empty
    ''' string when none exists. With no ORDER BY, the database engine decides which matching row
    ''' TOP 1 returns.
    ''' </summary>
    Public Function GetDxccPrefixOnCode(ParCode As Integer) As String
        Dim Rif As String = String.Empty
        Try
            Dim sel As String = String.Empty
            Dim SelReadDbDxcc As OleDb.OleDbDataReader = Nothing

            sel = "SELECT top 1 id_pref from dxcc where code=" & ParCode & " "
            sel &= "and id_pref <> '' and id_pref <> '*'"

            If Me.OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    ' SQL comparisons leave out Null id_pref rows, so the value assigned here is
                    ' never DBNull.
                    Rif = SelReadDbDxcc("id_pref")
                Loop
                Me.ObjConDBDxcc.Close()
            End If
            SelReadDbDxcc = Nothing
        Catch ex As Exception

        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return Rif
    End Function

    ''' <summary>
    ''' Returns one country name for the code, or an empty string when there is none. A Null name
    ''' fails the String assignment, and the Catch then leaves the result empty.
    ''' </summary>
    Public Function GetDxccCountryNameOnCode(ParCode As Integer) As String
        Dim Rif As String = String.Empty
        Try
            Dim sel As String = String.Empty
            Dim SelReadDbDxcc As OleDb.OleDbDataReader = Nothing

            sel &= "SELECT top 1 country from dxcc where code=" & ParCode
            If Me.OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    Rif = SelReadDbDxcc("country")
                Loop
                Me.ObjConDBDxcc.Close()
            End If
            SelReadDbDxcc = Nothing
        Catch ex As Exception

        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return Rif
    End Function

    ''' <summary>
    ''' Fills DXCC_CODE and WAC on the passed OM from the country name in its STATE field. A code
    ''' that is still 0 afterwards, because of no row or a Null code, is looked up through
    ''' GetDXCC_Info on MYCALL at the current time. If that lookup returns an empty list,
    ''' ListDXCC(0) throws, and the Catch leaves the code at 0.
    ''' </summary>
    Public Sub GetDxccCodeOnCountryName(ByRef ParOm As ClassBBlogger.OM)
        Try
            Dim sel As String = String.Empty
            Dim SelReadDbDxcc As OleDb.OleDbDataReader = Nothing

            sel &= "SELECT top 1 code,cont from dxcc where country=" & CTsql(ParOm.STATE)
            If Me.OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    ParOm.DXCC_CODE = NTV(SelReadDbDxcc("code"), 0)
                    ParOm.WAC = NTV(SelReadDbDxcc("cont"), "")
                Loop
                Me.ObjConDBDxcc.Close()
            End If
            SelReadDbDxcc = Nothing
            If ParOm.DXCC_CODE = 0 Then
                Dim ListDXCC As List(Of ClassDXCC.DXCC) = Me.GetDXCC_Info(ParOm.MYCALL, Now)
                ParOm.DXCC_CODE = ListDXCC(0).CODEDXCC
                ParOm.WAC = ListDXCC(0).CONT
            End If
        Catch ex As Exception

        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
    End Sub
#End Region

#Region "GESTIONE CONTEST"
    ''' <summary>
    ''' Longest-prefix match against BuroTable on the call returned by BBL.GetOwnCallforCallbook,
    ''' returning the buro value of the first matching row. For example, "DL1ABC" is tried as
    ''' "DL1ABC", "DL1AB" and so on down to "D". It returns an empty string when nothing matches or
    ''' the lookup fails.
    ''' </summary>
    Public Function GetBureauOnCall(ByVal ParCall As String) As String
        Dim Rif As String = ""
        Try
            Dim iprefce As String = ""
            Dim pf As String = ""
            pf = BBL.GetOwnCallforCallbook(ParCall)
            Dim LenPf As Short = pf.Length
            Dim cercaX As String = String.Empty
            BuroTable.DefaultView.Sort = "prefix DESC"
            For i As Short = 0 To pf.Length - 1
                iprefce = pf.Substring(0, LenPf)
                cercaX = "prefix='" & iprefce & "'"
                Dim foundBuroX() As Data.DataRow ' DataRow
                foundBuroX = BuroTable.Select(cercaX)
                If foundBuroX.Length > 0 Then
                    Rif = foundBuroX(0)("buro").ToString
                    Exit For
                End If
                LenPf = LenPf - 1
            Next

        Catch ex As Exception

        End Try
        Return Rif
    End Function

    ''' <summary>
    ''' Builds ListBureau in the order of BuroTable.Rows. The Hashtable is used only to test whether
    ''' a name was already added.
    ''' </summary>
    Private Sub GetListBureau()
        ListBureau = New ArrayList
        Dim ListBureauHt As New Hashtable
        Try
            Dim bur As String = ""
            BuroTable.DefaultView.Sort = "buro DESC"
            For I As Short = 0 To Me.BuroTable.Rows.Count - 1
                bur = CStr(Me.BuroTable.Rows(I)("buro") & "")
                ' Empty values and the "*" placeholder are never listed.
                If bur.Length >= 1 And bur <> "*" Then
                    Try
                        If Not ListBureauHt.ContainsKey(bur) Then
                            ListBureauHt.Add(bur, "")
                            ListBureau.Add(bur)
                        End If
                    Catch ex As Exception

                    End Try
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the whole buro table into BuroTable; it must run before GetListBureau and
    ''' GetBureauOnCall.
    ''' </summary>
    Private Sub GetDataTableBuro()
        Try
            If Me.OpenConnToDBDXCC = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim ds As New DataSet("buro")
                BuroTable = New DataTable

                Dim SqlBureau As String = "SELECT * from buro"

                Dim daBureau As New OleDb.OleDbDataAdapter(SqlBureau, Me.ObjConDBDxcc)
                daBureau.Fill(ds, "buro")
                daBureau.Dispose()
                If ds.Tables.Count > 0 Then
                    BuroTable = ds.Tables(0)
                End If

                If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "GESTIONE LISTE COUNTRY"
    ''' <summary>
    ''' Splits each "code|country|id_pref|" string returned by GetDXCCCountry and stores the code as
    ''' key with the country as value. A repeated code throws on Add and is skipped by the inner
    ''' Catch, so the first entry for a code wins.
    ''' </summary>
    Private Sub GetListRegularyCountries()
        Try
            Dim Ar As New ArrayList
            Dim Dx() As String
            ListCountries = New Hashtable
            GetDXCCCountry(False, "", Ar)
            For k As Short = 0 To Ar.Count - 1
                Dx = Ar(k).ToString.Split("|")
                Try
                    ListCountries.Add(Dx(0), Dx(1))
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same as GetListRegularyCountries, but deleted entities are included; the fourth field,
    ''' holding the deleted flag, is ignored.
    ''' </summary>
    Private Sub GetListCompleteCountries()

        Try
            Dim Ar As New ArrayList
            Dim Dx() As String
            ListCountriesDel = New Hashtable
            GetDXCCCountry(True, "", Ar)
            For k As Short = 0 To Ar.Count - 1
                Dx = Ar(k).ToString.Split("|")
                Try
                    ListCountriesDel.Add(Dx(0), Dx(1))
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends one string per distinct country name, in name order, to the caller's list, which
    ''' must not be Nothing. Without deletions the string is "code|country|id_pref|"; with
    ''' WithDelete True, the deleted value becomes a fourth field after the last bar. Names are
    ''' compared after Trim, and all rows with code 296 collapse into the first one read.
    ''' </summary>
    Public Sub GetDXCCCountry(ByVal WithDelete As Boolean, ByVal Continente As String, ByRef Ar As ArrayList)
        ' NON SCARICA I NON LEGAL
        Dim DxccContribuite As New Hashtable
        Try
            Dim SelReadDbDxcc As System.Data.OleDb.OleDbDataReader = Nothing
            Dim sel As String = ""
            Dim DxString As String
            sel = "SELECT DISTINCT country,deleted,code,id_pref FROM dxcc"
            sel &= " where id_pref <> '' and id_pref <> '*' and code < 900"
            ' Continente is appended as a raw SQL condition after AND, so it must be a complete
            ' expression such as "cont='EU'".
            If Continente <> "" Then sel &= " AND " & Continente
            sel &= " order by country asc"
            If OpenReaderOnDBDXCC(sel, SelReadDbDxcc) = ClassBBlogger.SqlState.ExecSqlOK Then
                Do While SelReadDbDxcc.Read
                    Try
                        Application.DoEvents()
                        If Not WithDelete Then
                            If Not CStr(SelReadDbDxcc("deleted") & "").Contains("*") Then ' Country Not deleted
                                ' **************************************************************************
                                ' Serbia modifique dissolution potrebbe non funzionare
                                If SelReadDbDxcc("code") = 296 Then 'Serbia and Montenegro to dissolve not work
                                    If DxccContribuite.ContainsKey("SERBIA") Then GoTo NextRecord
                                    DxccContribuite.Add("SERBIA", "DXCC")
                                Else
                                    DxString = SelReadDbDxcc("country").ToString.Trim
                                    If DxccContribuite.Contains(DxString) Then GoTo NextRecord
                                    DxccContribuite.Add(DxString, "DXCC")
                                End If
                                ' *****************************************************************************************
                                Ar.Add(SelReadDbDxcc("code") & "|" & SelReadDbDxcc("country").ToString.Trim & "|" & SelReadDbDxcc("id_pref").ToString.Trim & "|")
                            End If
                        Else
                            ' Serbia modifique dissolution potrebbe non funzionare
                            If SelReadDbDxcc("code") = 296 Then 'Serbia and Montenegro to dissolve not work
                                If DxccContribuite.ContainsKey("SERBIA") Then GoTo NextRecord
                                DxccContribuite.Add("SERBIA", "DXCC")
                            Else
                                DxString = SelReadDbDxcc("country").ToString.Trim
                                If DxccContribuite.Contains(DxString) Then GoTo NextRecord
                                DxccContribuite.Add(DxString, "DXCC")
                            End If
                            ' *****************************************************************************************
                            Ar.Add(SelReadDbDxcc("code") & "|" & SelReadDbDxcc("country").ToString.Trim & "|" & SelReadDbDxcc("id_pref").ToString.Trim & "|" & SelReadDbDxcc("deleted") & "")
                        End If
                    Catch ex As Exception

                    End Try
NextRecord:
                Loop
                Me.ObjConDBDxcc.Close()
            End If
            SelReadDbDxcc = Nothing
        Catch ex As Exception
        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        DxccContribuite = Nothing
    End Sub

#End Region

#Region "DATABASE GESTION"
    ''' <summary>
    ''' Runs a statement that returns no rows, always closes the connection, and reports
    ''' ExecSqlError when opening or execution fails. It does not refresh DxccTable, BuroTable or
    ''' the lists loaded by the constructor.
    ''' </summary>
    Public Function ExecSqlOnDBdxcc(ByVal ParSql As String) As ClassBBlogger.SqlState
        Dim ExitCode As ClassBBlogger.SqlState = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If Me.OpenConnToDBDXCC() = ClassBBlogger.SqlState.ExecSqlOK Then
                Using oCmd As New OleDb.OleDbCommand(ParSql, Me.ObjConDBDxcc)
                    oCmd.ExecuteNonQuery()
                End Using
            Else
                ExitCode = ClassBBlogger.SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExitCode = ClassBBlogger.SqlState.ExecSqlError
        End Try
        If Me.ObjConDBDxcc.State = ConnectionState.Open Then Me.ObjConDBDxcc.Close()
        Return ExitCode
    End Function
    ''' <summary>
    ''' Leaves the connection open with the reader still attached; the reader remains in use after
    ''' the Using block ends. Every caller in this class closes ObjConDBDxcc once its read loop has
    ''' finished.
    ''' </summary>
    Private Function OpenReaderOnDBDXCC(ByVal ParSql As String, ByRef ParReader As OleDb.OleDbDataReader) As ClassBBlogger.SqlState
        Dim ExitCode As ClassBBlogger.SqlState = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If OpenConnToDBDXCC() = ClassBBlogger.SqlState.ExecSqlOK Then
                Using oCmd As New OleDb.OleDbCommand(ParSql, Me.ObjConDBDxcc)
                    ParReader = oCmd.ExecuteReader()
                End Using
            Else
                ExitCode = ClassBBlogger.SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExitCode = ClassBBlogger.SqlState.ExecSqlError
        End Try
        Return ExitCode
    End Function
    ''' <summary>
    ''' Opens the connection only when its state is Closed; in any other state it reports success
    ''' without reopening. A failed Open is reported as ExecSqlError instead of throwing.
    ''' </summary>
    Private Function OpenConnToDBDXCC() As ClassBBlogger.SqlState
        Dim ExitCode As ClassBBlogger.SqlState = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If Me.ObjConDBDxcc.State = ConnectionState.Closed Then Me.ObjConDBDxcc.Open()
        Catch ex As Exception
            ExitCode = ClassBBlogger.SqlState.ExecSqlError
        End Try
        Return ExitCode
    End Function
#End Region
End Class
