' Reads award reference data from two award databases selected by name ("EUROPE" or "MIA").
' Methods either return DataTables for display lists, or return single values and small ArrayLists
' used to fill in a contact's award fields. Most methods follow the same sequence: open the shared
' award connection with OpenConnToDBAward, build one SQL string, read rows through
' OpenReaderOnDBAward or load them with FillNewDatSet, then close ObjConDBAward. Every method
' wraps its work in a Try with an empty Catch, so a failure looks the same as no match: an empty
' table, empty string, empty list or 0. Some results are shaped to feed other lookups, such as the
' bracketed department text read back by GetFrance_DPF.
Option Strict Off
Option Explicit On

Imports BBlogger
Imports BBlogger.ClassBBlogger
Imports System.Data
Imports System.Data.OleDb
Imports BBlogger.ModuleGlobal

Namespace Global.BBlogger
Partial Public Class ClassAward
    'This class incapsulates of use of various mAwards:

#Region "DB Conn & Award"
#Region "DB Generic Method"
    'DB EUROPE on Access
    Public Function GetDataTableDFCF(ByVal ParDxccCode As Short) As DataTable
        ' Lists DFCF references for one DXCC code. Unlike the France and Greece list methods
        ' below, the code filter is always applied, so passing 0 filters on code=0 rather than
        ' widening the list.
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = ""
                StrSqlQ = "SELECT DISTINCT refdfcf as [DFCF Reference],name as Description,WCA"
                StrSqlQ &= " FROM dfcf WHERE CODE=" & ParDxccCode & " ORDER BY refdfcf asc"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    ''' <summary>
    ''' Maps a WCA reference to its DFCF reference. If several rows share the WCA value, the loop
    ''' keeps overwriting ris, so the last row read wins. With no row, the result is an empty
    ''' string.
    ''' </summary>
    Public Function GetReference_DFCF_FROM_WCA(ByVal WCAref As String) As String
        Dim ris As String = String.Empty
        Try
            Dim objDR As OleDbDataReader = Nothing
            Dim strsql As String = String.Empty
            ' Single quotes in the input are doubled before the value is placed inside the quoted
            ' literal.
            strsql = "SELECT refdfcf as ref FROM dfcf where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    While objDR.Read()
                        ris = objDR.Item("ref") & ""
                    End While
                End If
                ObjConDBAward.Close()
            End If
            objDR = Nothing
        Catch ex As Exception

        End Try
        Return ris
    End Function

    'Get France - DDFM from ParCap
    Public Function GetFrance_DDFM(ByVal ParCap As String, ByVal ParCode As Integer) As String
        ' The result has the form "[depnr] department", taken from the first row found. When
        ' nothing is found, the result is an empty string.
        Dim ris As String = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                Dim supstr As String = ""
                ' Tries ever shorter prefixes of ParCap until one matches a zip. For "75012" it
                ' tries "75012", "7501", "750", "75", "7", and finally "". The last pattern
                ' becomes LIKE '%', which matches any zip, so any row for ParCode is then
                ' accepted. An empty ParCap goes straight to that final case.
                For i As Short = ParCap.Length To 0 Step -1
                    supstr = ParCap.Substring(0, i)
                    strsql = "SELECT top 1 depnr,department FROM francia WHERE zip LIKE '" & Replace(supstr, "'", "''") & "%' and code=" & ParCode
                    If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                        If objDR.HasRows Then
                            While objDR.Read()
                                ris = "[" & objDR.Item("depnr") & "] " & objDR.Item("department")
                                Exit While
                            End While
                            ' Leaves the prefix loop once a prefix returns rows, so the longest
                            ' matching prefix decides the department.
                            Exit For
                        End If
                    End If
                Next
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function
    'Get France - DPF from department number
    Public Function GetFrance_DPF(ByVal ParDepertmentNumber As String) As String
        ' Returns the region of a department. It expects the bracketed text built by
        ' GetFrance_DDFM or GetFrance_DPF_DDFM_FromEUCC.
        Dim ris As String = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                ' Substring(1, 2) takes the two characters after the opening bracket. For "[13]
                ' Name" this gives "13". An input shorter than three characters throws, which is
                ' caught, and the result stays empty.
                Dim Par As String = ParDepertmentNumber.Substring(1, 2)
                strsql = "SELECT distinct region FROM francia where depnr=" & CTsql(Par) & ""
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            ris = objDR.Item("region")
                            Exit While
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function


    Public Function GetDataTableDPF(ByVal ParDxccCode As Short) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = ""
                StrSqlQ = "SELECT distinct Region from francia"
                ' Any code greater than zero restricts the region list to that code. Zero or a
                ' negative code falls back to the two fixed codes in the Else branch.
                If ParDxccCode > 0 Then
                    StrSqlQ &= " where code=" & ParDxccCode
                Else
                    StrSqlQ &= " where code=227 or code=214"
                End If
                StrSqlQ &= " order by region asc"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function
    Public Function GetDataTableDIFM(ByVal ParDxccCode As Short) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = "SELECT DISTINCT ref as [DIFM Reference],Name as Island,IOTA,"
                ' Uses the same code rule as GetDataTableDPF: a positive code filters on that
                ' code, and anything else selects both fixed codes. Ordering by ref applies in
                ' both branches.
                If ParDxccCode > 0 Then
                    StrSqlQ &= "Group FROM difm where code=" & ParDxccCode & " ORDER BY ref asc"
                Else
                    StrSqlQ &= "Group FROM difm where code=227 or code=214 ORDER BY ref asc"
                End If

                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetFranceRegionDepartment(ByVal ParDFCF As String, ByVal ParDepnr As String) As ArrayList
        Dim Arrayris As New ArrayList
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                ' An empty ParDepnr switches the lookup to the DFCF reference. Otherwise the
                ' department number is used and ParDFCF is ignored.
                If ParDepnr = "" Then
                    strsql = "SELECT distinct depnr,department,region FROM dfcf WHERE refdfcf=" & CTsql(ParDFCF) & ""
                Else
                    strsql = "SELECT distinct depnr,department,region FROM dfcf WHERE depnr=" & CTsql(ParDepnr) & ""
                End If

                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            ' The first row with non-null depnr and department fills the list in
                            ' the fixed order depnr, department, region; callers index by that
                            ' position. The region value is added as read. With no qualifying row,
                            ' the list is empty.
                            If Not IsDBNull(objDR.Item("depnr")) And Not IsDBNull(objDR.Item("department")) And Not IsDBNull(objDR.Item("department")) Then
                                Arrayris.Add(objDR.Item("depnr"))
                                Arrayris.Add(objDR.Item("department"))
                                Arrayris.Add(objDR.Item("region"))
                                Exit While
                            End If
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return Arrayris
    End Function

    Public Function GetDataTableDIFO(ByVal ParDxccCode As Short) As DataTable
        Dim dtable As New DataTable
        Try
            ' Reads from the "MIA" database rather than "EUROPE".
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = ""
                StrSqlQ = "SELECT distinct REF_DIFO AS DIFO,"
                StrSqlQ &= "DESCRIZIONE AS DESCRIPTION,IOTA,EURA FROM DIFO"
                ' With a code of zero or less there is no WHERE clause and no ORDER BY, so every
                ' DIFO row comes back in whatever order the database returns.
                If ParDxccCode > 0 Then
                    StrSqlQ &= " where code=" & ParDxccCode & " ORDER BY REF_DIFO ASC"
                End If
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDataTableDMF(ByVal ParDxccCode As Short) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = ""
                StrSqlQ = "SELECT distinct ref_dmf as [REF Reference],name_dmf as Description,EURA FROM DMF"
                ' A positive code filters the list, and any other value lists every DMF row. ORDER
                ' BY is added in both cases.
                If ParDxccCode > 0 Then
                    StrSqlQ &= " where code=" & ParDxccCode
                End If
                StrSqlQ &= " ORDER BY ref_dmf asc"

                FillNewDatSet(StrSqlQ, dtable)
            End If
            ObjConDBAward.Close()
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDepartmentNrFromDMF(ByVal ParRefDMF As String) As Integer
        ' ris is a Short, although the function returns Integer. It stays 0 when there is no row
        ' or when any error occurs.
        Dim ris As Short = 0
        Try
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                strsql = "SELECT depnr FROM DMF where ref_dmf=" & CTsql(ParRefDMF) & ""

                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            ' Val reads only the leading numeric part of the text, so "13" gives
                            ' 13 and text that does not start with a digit gives 0. Under Option
                            ' Strict Off, the Double from Val is converted implicitly into the
                            ' Short.
                            ris = Val(objDR.Item("depnr"))
                            Exit While
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function

    'Get France - DPF,DDFM from ParEUCC
    Public Function GetFrance_DPF_DDFM_FromEUCC(ByVal ParEUCC As String) As ArrayList
        Dim ris As New ArrayList
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                ' Removes every occurrence of "EUCC-FR-", so "EUCC-FR-13" becomes "13". The
                ' remaining text is matched directly against depnr.
                Dim EUCCtoSearch = ParEUCC.Replace("EUCC-FR-", "")
                strsql = "SELECT distinct depnr,department,region FROM francia where depnr='" & Replace(EUCCtoSearch, "'", "''") & "'"
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            If Not IsDBNull(objDR.Item("depnr")) And Not IsDBNull(objDR.Item("department")) And Not IsDBNull(objDR.Item("department")) Then
                                ' The list holds two entries: the bracketed "[depnr] department"
                                ' text, in the same form GetFrance_DDFM builds, followed by the
                                ' region.
                                ris.Add("[" & objDR.Item("depnr") & "] " & objDR.Item("department"))
                                ris.Add(objDR.Item("region"))
                                Exit While
                            End If
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function


    Public Function GetGermanyEURA(ByVal ParDOK As String) As String 'Use it for QSO with call DOKxx
        Dim ris As String = ""
        Try
            ' Builds the query and hands it to GetResultFromEURA on the "EUROPE" database. This
            ' method does not open or close the connection itself.
            Dim StrSqlQ As String = "SELECT distinct eura FROM dok"
            StrSqlQ &= " where codice=" & CTsql(ParDOK)
            ris = GetResultFromEURA(StrSqlQ, "EUROPE")
        Catch ex As Exception

        End Try
        Return ris

    End Function

    ''' <summary>
    ''' Returns the codice of the first dok row for the callsign whose validity window contains
    ''' parData. It returns an empty string when no row matches.
    ''' </summary>
    Public Function GetDOKfromCall(ByVal Parcall As String, ByVal parData As Date) As String
        Dim ris As String = ""
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                Dim Foundit As Boolean = False
                'if no data from-to we will consider always justified with call
                strsql = "SELECT * FROM dok where call=" & CTsql(Parcall) & ""
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        ' The first row whose validity window contains parData wins. from_date is
                        ' inclusive and to_date is exclusive: a contact dated exactly on to_date
                        ' does not match that row. A null bound leaves that side open.
                        While objDR.Read()
                            ' Foundit is set back to True for each row, so every row is judged
                            ' only on its own date bounds.
                            Foundit = True
                            If Not IsDBNull(objDR.Item("from_date")) Then
                                If parData < objDR.Item("from_date") Then
                                    Foundit = False
                                End If
                            End If
                            If Not IsDBNull(objDR.Item("to_date")) Then
                                If parData >= objDR.Item("to_date") Then
                                    Foundit = False
                                End If
                            End If
                            If Foundit Then
                                ' Stops at the first valid row in reader order. The query has no
                                ' ORDER BY, so when windows overlap, the database's row order
                                ' decides which codice wins.
                                ris = objDR.Item("codice")
                                Exit While
                            End If
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function

    Public Function GetDataTableDOK() As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                ' Lists every DOK reference with its description. No filter is applied.
                Dim StrSqlQ As String = "SELECT distinct codice as [DOK Reference],descriz AS Description"
                StrSqlQ &= " from dok ORDER BY codice asc"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDataTableGIA() As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                ' Lists every GIA island reference with its IOTA value, sorted by reference.
                Dim StrSqlQ As String = "SELECT DISTINCT Reference as [GIA Reference],Name as Island,IOTA"
                StrSqlQ &= " FROM gia ORDER BY reference asc"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDataTableGCOTA() As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                ' Lists every GCOTA reference with name, location and WCA, sorted by REF.
                Dim StrSqlQ As String = "SELECT distinct REF as [GCOTA Reference],name as Description,"
                StrSqlQ &= "qth as Location,WCA FROM GCOTA ORDER BY REF ASC"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetReference_GCOTA_FROM_WCA(ByVal WCAref As String) As String
        Dim ris As String = String.Empty
        Try
            Dim objDR As OleDbDataReader = Nothing
            Dim strsql As String = String.Empty
            ' Quotes in WCAref are doubled before quoting. The value is compared exactly, with no
            ' prefix matching.
            strsql = "SELECT ref FROM GCOTA where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    ' Keeps the last row read when several share the WCA. NTV supplies "" as the
                    ' default for each value.
                    While objDR.Read()
                        ris = NTV(objDR.Item("ref"), "")
                    End While
                End If
                ObjConDBAward.Close()
            End If
            objDR = Nothing
        Catch ex As Exception

        End Try
        Return ris
    End Function

    Public Function GetDataTableLDK() As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                ' Lists every LDK district reference from the "MIA" database.
                Dim StrSqlQ As String = "SELECT distinct REF_LDK as [LDK Reference],DISTRICTNAME as Description"
                StrSqlQ &= " FROM LDK ORDER BY REF_LDK ASC"
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Sub Get_LDK_EUCC_DISTRICT(ByVal ParCap As Integer, ByRef ParQso As ClassBBlogger.QSOLOG)
        Try
            If OpenConnToDBAward("MIA") = SqlState.ExecSqlOK Then
                Dim objDR As OleDbDataReader = Nothing
                Dim strsql As String = String.Empty
                Dim supstr As String = ParCap.ToString
                Dim REF As String = ""
                If supstr.Length < 5 Then supstr = New String("0", 0, 5 - supstr.Length) & supstr
                ' Both award fields on the passed QSOLOG are cleared before the query. A lookup
                ' that reaches this point without finding anything therefore leaves them empty
                ' rather than stale. ParQso is ByRef, so the caller sees these writes.
                ParQso.REF_AWD.EUCC = ""
                ParQso.REF_AWD.LDK = ""
                strsql = "SELECT distinct REF_LDK,EUCC FROM LDK where zip_code='" & supstr & "'"
                If OpenReaderOnDBAward(strsql, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        ' Every row overwrites LDK and EUCC when its column is non-null, so the
                        ' last such row supplies each value. The two fields may come from
                        ' different rows.
                        While objDR.Read()
                            If Not IsDBNull(objDR.Item("ref_ldk")) Then
                                REF = objDR.Item("ref_ldk").ToString.Trim
                                ParQso.REF_AWD.LDK = "[" & REF & "]"
                            End If
                            If Not IsDBNull(objDR.Item("eucc")) Then
                                ParQso.REF_AWD.EUCC = objDR.Item("eucc").ToString.Trim
                            End If
                        End While
                    End If
                End If
                ObjConDBAward.Close()
                ' When a district was found but no row carried an EUCC value, EUCC is built from
                ' the district. REF "X" gives LDK "[X]" and EUCC "EUCC-DE-X". This runs after the
                ' connection is closed because it needs no database access.
                If REF <> "" And ParQso.REF_AWD.EUCC = "" Then
                    ParQso.REF_AWD.EUCC = "EUCC-DE-" & REF
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetGreeceEURA(ByVal ParQso As ClassBBlogger.QSOLOG) As String
        Dim Eura As String = ""
        Try
            ' A prefix containing "8" is resolved from IOTA_REF alone, with no database lookup.
            ' Any IOTA_REF not listed in the Select Case leaves the result empty.
            If ParQso.WPX.Contains("8") Then
                Select Case ParQso.IOTA_REF
                    Case "EU-052" : Eura = "EURA-177"
                    ' For example, a prefix containing "8" with IOTA_REF "EU-060" returns
                    ' "EURA-178", while "EU-052" returns "EURA-177".
                    Case "EU-049", "EU-060", "EU-067", "EU-072", "EU-075", "EU-113", "EU-158", "EU-174" : Eura = "EURA-178"
                End Select
            Else
                ' Every other prefix is resolved by GetEURAfromPrefix against "GREECE".
                Eura = GetEURAfromPrefix(ParQso.WPX, "GREECE")
            End If
        Catch ex As Exception

        End Try
        Return Eura
    End Function
    Public Function GetRAAGfromWPX(ByVal ParWPX As String) As String
        Dim Raag As String = ""
        Try
            ' Returns the RAAG award reference for an exact prefix. If several rows match, the
            ' last one read wins, and with no row the result is empty.
            If OpenConnToDBAward("europe") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = "SELECT distinct raagaward FROM greece where prefix=" & CTsql(ParWPX) & ""
                Dim objDR As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(StrSqlQ, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            Raag = objDR.Item("raagaward")
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return Raag
    End Function

    ' DB EUROPE
    Public Function GetDataTableRAAG(ByVal ParcodeDxccc As Short) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = "SELECT DISTINCT raagaward as [RAAG Reference],IOTA,EURA"
                ' A positive code restricts the RAAG list to that code. Zero or a negative code
                ' lists every row in GREECE.
                If ParcodeDxccc > 0 Then
                    StrSqlQ &= " FROM GREECE WHERE CODE=" & ParcodeDxccc & " ORDER BY raagaward asc"
                Else
                    StrSqlQ &= " FROM GREECE ORDER BY raagaward asc"
                End If
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDataTableEURAGreece(ByVal ParcodeDxccc As Short, ByVal IsEucc As Boolean, ByVal IsRaag As Boolean) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("mia") = SqlState.ExecSqlOK Then
                Dim StrSqlQ As String = ""
                ' The flags choose both the leading column and the sort order. EUCC without RAAG
                ' sorts by eucc, and neither flag sorts by eura. The three branches together cover
                ' every flag combination, so a query string is always built.
                If IsEucc And Not IsRaag Then
                    StrSqlQ = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,raagaward as [RAAG Reference]"
                    If ParcodeDxccc > 0 Then
                        StrSqlQ &= " FROM GREECE2 WHERE CODE=" & ParcodeDxccc & " ORDER BY eucc asc"
                    Else
                        StrSqlQ &= " FROM GREECE2 ORDER BY eucc asc"
                    End If
                ElseIf Not IsEucc And Not IsRaag Then
                    StrSqlQ = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,raagaward as [RAAG Reference]"
                    If ParcodeDxccc > 0 Then
                        StrSqlQ &= " FROM GREECE2 WHERE CODE=" & ParcodeDxccc & " ORDER BY eura asc"
                    Else
                        StrSqlQ &= " FROM GREECE2 ORDER BY eura asc"
                    End If
                ElseIf IsRaag Then
                    ' IsRaag takes priority: whenever it is True, this branch runs whatever IsEucc
                    ' holds, and the list is sorted by raagaward.
                    StrSqlQ = "SELECT DISTINCT raagaward as [RAAG Reference],EURA,EUCC,eucc_name as Description"
                    If ParcodeDxccc > 0 Then
                        StrSqlQ &= " FROM GREECE2 WHERE CODE=" & ParcodeDxccc & " ORDER BY raagaward asc"
                    Else
                        StrSqlQ &= " FROM GREECE2 ORDER BY raagaward asc"
                    End If
                End If
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetDataTableGIOTA(ByVal ParcodeDxccc As Short) As DataTable
        Dim dtable As New DataTable
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                ' A positive code filters GIOTA rows by code. Any other value returns the whole
                ' table sorted by reference.
                Dim StrSqlQ As String = "SELECT DISTINCT REFERENCE as [REF],NAME AS ISLAND,IOTA,EURA"
                If ParcodeDxccc > 0 Then
                    StrSqlQ &= " FROM GIOTA WHERE CODE=" & ParcodeDxccc & " ORDER BY REFERENCE asc"
                Else
                    StrSqlQ &= " FROM GIOTA ORDER BY REFERENCE asc"
                End If
                FillNewDatSet(StrSqlQ, dtable)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return dtable
    End Function

    Public Function GetMIARefFromGIOTA(ByVal ParGIOTA As String) As String
        Dim ris As String = ""
        Try
            If OpenConnToDBAward("EUROPE") = SqlState.ExecSqlOK Then
                ' Looks up the MIA value for a GIOTA reference.
                Dim StrSqlQ As String = "SELECT mia FROM giota where reference=" & CTsql(ParGIOTA)
                Dim objDR As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(StrSqlQ, objDR) = SqlState.ExecSqlOK Then
                    If objDR.HasRows Then
                        While objDR.Read()
                            ' NTV supplies "" as the default. If several rows share the reference,
                            ' the last one read is returned.
                            ris = NTV(objDR.Item("mia"), "")
                        End While
                    End If
                End If
                objDR = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ris
    End Function

#End Region
#End Region
End Class
End Namespace
