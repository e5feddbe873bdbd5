' Looks up award references in several regional award databases, each picked by name through
' OpenConnToDBAward. Every method follows the same steps: open the named database, build a SQL
' string, fill a new DataTable with FillNewDatSet or walk an OleDbDataReader from
' OpenReaderOnDBAward, then close the shared ObjConDBAward connection. Each result is set to an
' empty string, list or table before the Try, and exceptions are swallowed, so a failed connection
' or query returns that empty value instead of raising. Several lookups match a postal code
' against from/to zip ranges stored per row, and the Swedish SCA text built by
' GetReferenceOfSweden is later split on its dash by GetSwedenEURA.
Imports BBlogger
Imports System.Data.OleDb
Namespace Global.BBlogger
Partial Public Class ClassAward
#Region "EUROPE"
    ''' <summary>
    ''' Finds the SPAIN row whose zip range contains the numeric value of ParCap and returns it as
    ''' "[provcod] provincia". Rows are read in table order, and the first row whose
    ''' from_zip..to_zip range holds the value ends the scan. Example: ParCap "08012" gives Val
    ''' 8012, so a row with from_zip 8000 and to_zip 8999 matches and later rows are not read. Text
    ''' that Val cannot parse gives 0. With no match the result stays the empty string.
    ''' </summary>
    Public Function GetTPEA(ParCap As String) As String
        Dim objreader As OleDbDataReader = Nothing
        Dim sSql As String = String.Empty
        Dim FromZip As Integer = 0
        Dim ToZip As Integer = 0
        Dim iWCA As Integer = 0
        GetTPEA = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT * FROM SPAIN"
                iWCA = Val(ParCap)
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            FromZip = Val(objreader.Item("from_zip"))
                            ToZip = Val(objreader.Item("to_zip"))
                            ' Counting through the range gives the same answer as testing FromZip
                            ' <= iWCA <= ToZip. A row whose FromZip is greater than its ToZip
                            ' never enters the loop, so it never matches.
                            For X As Integer = FromZip To ToZip
                                If X = iWCA Then
                                    GetTPEA = "[" & objreader.Item("provcod").ToString.Trim & "] " & objreader.Item("provincia").ToString.Trim
                                    ' Exit While leaves both the For and the While, so the first
                                    ' matching row decides the result.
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
    End Function
    ''' <summary>
    ''' Returns the distinct DCE references for one entity code, with the aliases giving the column
    ''' headers the caller sees. On any failure the empty table created here is returned.
    ''' </summary>
    Public Function GetDataTableDCE(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDCE = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refdce as [DCE Reference],CASTLE,pueblodme as PUEBLO,WCA FROM dce"
                ' PardxccCode is a Short, so joining it into the text always yields a plain
                ' number. The filter is always applied, so code 0 returns only rows stored with
                ' code 0.
                sSql &= " where code=" & PardxccCode & " ORDER BY refdce ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Maps an old reference (oldref) to its current refdce. The loop overwrites the result on
    ''' every row, so when several rows share one oldref the last row read is returned. If there are
    ''' no rows, the result is the empty string.
    ''' </summary>
    Public Function CheckExactDCE(ParRef As String) As String
        Dim objreader As OleDbDataReader = Nothing
        Dim sSql As String = String.Empty
        CheckExactDCE = String.Empty
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT refdce FROM dce where oldref=" & CTsql(ParRef) & ""
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            CheckExactDCE = NTV(objreader.Item("refdce"), "").ToString.Trim
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Uses the same pattern as GetDataTableDCE on the die table, listing the island name and
    ''' province for each reference.
    ''' </summary>
    Public Function GetDataTableDIE(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDIE = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refdie as [DIE Reference],name as ISLAND,PROV FROM die"
                sSql &= " where code=" & PardxccCode & " ORDER BY refdie ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists the distinct DIEI references and island names for one entity code, always filtered by
    ''' code.
    ''' </summary>
    Public Function GetDataTableDIEI(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDIEI = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refdiei as [DIEI Reference],name as ISLAND FROM diei"
                sSql &= " where code=" & PardxccCode & " ORDER BY refdiei ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists the distinct DME references and their municipality names for one entity code, always
    ''' filtered by code.
    ''' </summary>
    Public Function GetDataTableDME(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDME = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refdme as [DME Reference],name as Municipios FROM dme"
                sSql &= " where code=" & PardxccCode & " ORDER BY refdme ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists DVGE references with their description, EURA, IOTA, refdme and province code.
    ''' </summary>
    Public Function GetDataTableDVGE(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDVGE = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct ref_vg as [DVGE Reference],name as Description,EURA,IOTA,refdme,provcod"
                sSql &= " FROM dvge"
                ' The code filter and the ORDER BY are added only for a positive code. A code of 0
                ' or less returns every dvge row, in whatever order the database gives.
                If PardxccCode > 0 Then
                    sSql &= " where code=" & PardxccCode & " ORDER BY ref_vg ASC"
                End If
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Looks up the province code and name for one reference of the chosen award type, using a
    ''' different table for each type. Only the first returned row counts. An unmatched reference
    ''' gives an empty list.
    ''' </summary>
    Public Function GetSpanishProvFromRef(ByVal Tiporef As tipoAward, ByVal Parref As String) As ArrayList
        Dim MyArray As New ArrayList
        Dim sSql As String
        Dim objreader As OleDbDataReader = Nothing
        GetSpanishProvFromRef = MyArray
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = String.Empty
                Select Case Tiporef
                    Case tipoAward.DIEI
                        sSql = "SELECT distinct prov,provname FROM diei where refdiei=" & CTsql(Parref) & ""
                    Case tipoAward.DME
                        sSql = "SELECT distinct prov,provname FROM dme where refdme=" & CTsql(Parref) & ""
                    Case tipoAward.DIE
                        ' The die table stores only the province code, so the name comes from
                        ' spain through a left join. A code missing from spain still returns the
                        ' row, with a null name.
                        sSql = "SELECT distinct die.prov,spain.provincia as provname FROM die"
                        sSql &= " left join spain on spain.provcod=die.prov"
                        sSql &= " where refdie = " & CTsql(Parref) & ""
                    Case tipoAward.DCE
                        ' For DCE, tpea and eaprov are aliased to prov and provname so the reading
                        ' loop can use one pair of column names for every type. refdme is selected
                        ' here as a third value.
                        sSql = "SELECT distinct tpea as prov,eaprov as provname,refdme FROM dce"
                        sSql &= " where refdce= " & CTsql(Parref) & ""
                    Case tipoAward.EUCC
                        sSql = "SELECT distinct provcod as prov,provincia as provname FROM spain"
                        sSql &= " where eucc = " & CTsql(Parref) & ""
                    ' No query is built for DFCF, DIFM or any type not listed, and the empty sSql
                    ' is still passed to OpenReaderOnDBAward.
                    Case tipoAward.DFCF
                    Case tipoAward.DIFM
                End Select
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            ' Result layout: index 0 is the province code, index 1 its name, and
                            ' index 2 the refdme, for DCE only. Only the first row is read, and
                            ' null columns are added as empty strings.
                            MyArray.Add(objreader.Item("prov").ToString.Trim())
                            MyArray.Add(objreader.Item("provname").ToString.Trim())
                            If Tiporef = tipoAward.DCE Then
                                MyArray.Add(objreader.Item("refdme").ToString.Trim())
                            End If
                            Exit While
                        End While

                    End If
                    objreader = Nothing
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists DEE references with their description, refdme and EURA, reading from the database
    ''' opened as "ASIA". A code of 0 or less drops the filter, but the ORDER BY is still added.
    ''' </summary>
    Public Function GetDataTableDEE(DxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDEE = myDT
        Try
            If OpenConnToDBAward("ASIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "select DISTINCT REFDEE as REF,ermita AS DESCRIPTION,REFDME,EURA from DEE"
                If DxccCode > 0 Then
                    sSql &= " WHERE code=" & DxccCode
                End If
                sSql &= " order by REFDEE asc"
                FillNewDatSet(sSql, myDT)

                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the EURA value for the SCA reference at the start of ParSca, taken as the text
    ''' before the first dash. This matches the "SCA_REF-kommune" text built by
    ''' GetReferenceOfSweden. Example: "X12-Town" queries sca_ref X12. Without a dash, IndexOf gives
    ''' -1 and Substring throws; the exception is caught and the result is the empty string. The
    ''' split recovers SCA_REF only if SCA_REF itself holds no dash.
    ''' </summary>
    Public Function GetSwedenEURA(ByVal ParSca As String) As String
        Dim sSql As String
        Dim sEURA As String = ""
        Try
            sSql = "SELECT distinct eura FROM sweden"
            sSql &= " where sca_ref=" & CTsql(ParSca.Substring(0, ParSca.IndexOf("-")))
            ' No connection is opened here. GetResultFromEURA receives the database name along
            ' with the query.
            sEURA = GetResultFromEURA(sSql, "EUROPE")
        Catch ex As Exception

        End Try
        Return sEURA
    End Function
    ''' <summary>
    ''' Lists every distinct WASA reference in the sweden table, sorted ascending.
    ''' </summary>
    Public Function GetDataTableWASA() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableWASA = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT DISTINCT WASA_REF as [WASA Reference]"
                sSql &= " FROM SWEDEN ORDER BY WASA_REF asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists distinct SCA references with their kommune. DISTINCT applies to the pair, so one
    ''' reference stored with two kommune values gives two rows.
    ''' </summary>
    Public Function GetDataTableSCA() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableSCA = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT DISTINCT SCA_REF as [SCA Reference],KOMMUNE"
                sSql &= " FROM SWEDEN ORDER BY SCA_REF asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Finds the sweden row whose FROM_ZIP..TO_ZIP range holds the numeric value of ZipCode. It
    ''' returns that row's WASA_REF for the WASA type, or "SCA_REF-kommune" for any other type. Val
    ''' skips spaces, so "123 45" is compared as 12345. The first matching row ends the scan, and no
    ''' match returns the empty string.
    ''' </summary>
    Public Function GetReferenceOfSweden(ZipCode As String, ParType As tipoAward) As String
        Dim sSql As String
        GetReferenceOfSweden = ""
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT * FROM SWEDEN"
                Dim objreader As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            Dim FromZip As Integer = Val(objreader.Item("FROM_ZIP"))
                            Dim ToZip As Integer = Val(objreader.Item("TO_ZIP"))
                            For X As Integer = FromZip To ToZip
                                If X = Val(ZipCode) Then
                                    If ParType = tipoAward.WASA Then
                                        GetReferenceOfSweden = objreader.Item("WASA_REF")
                                    Else
                                        GetReferenceOfSweden = objreader.Item("SCA_REF") & "-" & objreader.Item("kommune")
                                    End If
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
    End Function

    ''' <summary>
    ''' Returns the DCS reference stored for a WCA reference. Single quotes in WCAref are doubled so
    ''' the value stays inside the SQL string literal. Every row is read and the last one wins. If
    ''' there are no rows, the result is the empty string.
    ''' </summary>
    Public Function GetReference_DCS_FROM_WCA(WCAref As String) As String
        Dim sSql As String
        Dim objreader As OleDbDataReader = Nothing
        GetReference_DCS_FROM_WCA = String.Empty
        Try

            sSql = "SELECT refer FROM DCS where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' On an empty result Read returns False at once, so no HasRows check is needed
                    ' here.
                    While objreader.Read
                        GetReference_DCS_FROM_WCA = NTV(objreader.Item("refer"), "")
                    End While
                End If
                ObjConDBAward.Close()
            End If
            objreader = Nothing
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Collects every distinct sufx for the numeric code in ParCap, each prefixed with "H-". Val
    ''' turns non-numeric text into 0, so such input queries code 0.
    ''' </summary>
    Public Function GetSwisseCantoni(ParCap As String) As ArrayList
        Dim MyArray As New ArrayList
        Dim sSql As String
        Dim objreader As OleDbDataReader = Nothing
        GetSwisseCantoni = MyArray
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = String.Empty
                sSql = "SELECT distinct sufx FROM svizzera where code=" & Val(ParCap) & ""
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            MyArray.Add("H-" & objreader.Item("sufx"))
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists DCS castle references with their name, town and WCA for one entity code. The code
    ''' filter is always applied.
    ''' </summary>
    Public Function GetDataTableDCS(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDCS = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refer as [DCS Reference],NAME as [CASTLE NAME],TOWN,WCA FROM DCS"
                sSql &= " where code=" & PardxccCode & " ORDER BY refer ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists DAS abbey references. Unlike DVGE, a code of 0 or less removes only the filter, and
    ''' the ORDER BY is appended in every case.
    ''' </summary>
    Public Function GetDataTableDAS(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDAS = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct REF_DAS as [DAS Reference],"
                sSql &= "NAME as [ABBEY NAME],TOWN FROM DAS"
                If PardxccCode > 0 Then
                    sSql &= " where code=" & PardxccCode
                End If
                sSql &= " ORDER BY REF_DAS ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists DAIN abbey references with their name and town. The code filter and the ORDER BY
    ''' follow the same rules as GetDataTableDAS.
    ''' </summary>
    Public Function GetDataTableDAIN(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableDAIN = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct REF_DAIN as [DAIN Reference],"
                sSql &= "NAME as [ABBEY NAME],TOWN FROM DAIN"
                If PardxccCode > 0 Then
                    sSql &= " where code=" & PardxccCode
                End If
                sSql &= " ORDER BY REF_DAIN ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists WASL lake references with notes. A code of 0 or less lists every entity, and the
    ''' result is still sorted by reference.
    ''' </summary>
    Public Function GetDataTableWASL(PardxccCode As Short) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableWASL = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct refer as [WASL Reference],LAKE,details as NOTES FROM WASL"
                If PardxccCode > 0 Then
                    sSql &= " where code=" & PardxccCode
                End If
                sSql &= " ORDER BY refer ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists all h26 codes with their description. No DISTINCT is used, so a code stored twice
    ''' appears twice.
    ''' </summary>
    Public Function GetDataTableH26() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableH26 = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT codice as [H26 Reference],descriz AS Description FROM h26 ORDER BY codice asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "ASIA"
    ''' <summary>
    ''' Lists the distinct districts for a prefix, with quotes in ParWpx doubled for the SQL
    ''' literal. An empty prefix drops both the filter and the ORDER BY, returning every district
    ''' unsorted.
    ''' </summary>
    Public Function GetDataTableATDA(ParWpx As String) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableATDA = myDT
        Try
            If OpenConnToDBAward("ASIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct DISTRICT FROM ATDA"
                If ParWpx <> "" Then
                    sSql &= " where prefix='" & Replace(ParWpx, "'", "''") & "' ORDER BY DISTRICT ASC"
                End If
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the district stored for a prefix. If several rows share the prefix, the last one
    ''' read is returned.
    ''' </summary>
    Public Function GetTURCHIA_DISTRICT(ParWpx As String) As String
        Dim objreader As OleDbDataReader = Nothing
        Dim sSql As String
        GetTURCHIA_DISTRICT = String.Empty
        Try
            If OpenConnToDBAward("ASIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = String.Empty
                sSql = "SELECT district FROM atda where prefix='" & Replace(ParWpx, "'", "''") & "'"
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            GetTURCHIA_DISTRICT = objreader.Item("district")
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Europa"
    ''' <summary>
    ''' Lists Ukrainian oblast codes with their subdivision names, sorted by code.
    ''' </summary>
    Public Function GetDataTableWAU() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableWAU = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT distinct OBL_CODE AS OBLAST,SUBDIVISION AS REGIONS"
                sSql &= " FROM UKRAINE ORDER BY OBL_CODE ASC"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Lists URDA areas still valid on Pardateqso: a row counts if its valid_until is on or after
    ''' that date, or is null. A non-empty ParWAU keeps only codes whose first two characters equal
    ''' it, so a longer value matches nothing.
    ''' </summary>
    Public Function GetDataTableURDA(ByVal Pardateqso As Date, ByVal ParWAU As String) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableURDA = myDT
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT distinct urda_code,area,oblast FROM urda"
                sSql &= " where (valid_until >= " & DTsql(Pardateqso) & " or valid_until IS NULL)"
                If ParWAU <> "" Then
                    sSql &= " and left(urda_code,2)=" & CTsql(ParWAU)
                End If
                sSql &= " ORDER BY urda_code asc"
                FillNewDatSet(sSql, myDT)
                ' Columns are renamed by position, which relies on the SELECT order urda_code,
                ' area, oblast. If the fill left the table without columns, Columns(0) throws and
                ' the table is returned as it is.
                If Not myDT Is Nothing Then
                    myDT.Columns(0).ColumnName = "URDA CODE"
                    myDT.Columns(1).ColumnName = "AREA"
                    myDT.Columns(2).ColumnName = "OBLAST"
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns every urda row whose zip range contains ParCap, each as "urda_code|obl_code". Unlike
    ''' the Spanish and Swedish lookups, matching does not stop at the first row. A null from_zip or
    ''' to_zip becomes 0, so such a row matches only ParCap 0. Example: ParCap 1234 with ranges
    ''' 1000..1999 and 1200..1299 yields two entries.
    ''' </summary>
    Public Function GetZipInfoUkraine(ParCap As Integer) As ArrayList
        Dim objreader As OleDbDataReader = Nothing
        Dim sSql As String = String.Empty
        Dim FromZip As Integer = 0
        Dim ToZip As Integer = 0
        Dim MyAward As String = ""
        Dim MyArray As New ArrayList
        GetZipInfoUkraine = MyArray
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT urda_code,obl_code,from_zip,to_zip FROM urda"
                If OpenReaderOnDBAward(sSql, objreader) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If objreader.HasRows Then
                        While objreader.Read
                            FromZip = Val(NTV(objreader.Item("from_zip"), 0))
                            ToZip = Val(NTV(objreader.Item("to_zip"), 0))
                            For X As Integer = FromZip To ToZip
                                If X = ParCap Then
                                    MyAward = NTV(objreader.Item("urda_code"), "") & "|"
                                    MyAward &= NTV(objreader.Item("obl_code"), "")
                                    MyArray.Add(MyAward)
                                End If
                            Next
                        End While
                    End If
                End If
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "SUDAMERICA"
    ''' <summary>
    ''' Lists the distinct Uruguayan departments from the database opened as "SUDAMERICA", sorted by
    ''' name.
    ''' </summary>
    Public Function GetDataTableURUGUAY() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableURUGUAY = myDT
        Try
            If OpenConnToDBAward("SUDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT distinct subdivision AS DEPARTMENTS"
                sSql &= " FROM URUGUAY ORDER BY subdivision asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "NORDAMERICA"
    ''' <summary>
    ''' Lists zip, county, place, WAS and state rows, optionally limited to one WAS. The county
    ''' &lt;&gt; '' condition also drops rows with a null county, because in SQL a comparison with
    ''' null is not true.
    ''' </summary>
    Public Function GetDataTableUSA(Optional ParWAS As String = "") As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableUSA = myDT
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                If ParWAS <> "" Then
                    sSql = "SELECT distinct zip as [ZIP Code],County,Place,WAS,State FROM usa"
                    sSql &= " where was=" & CTsql(ParWAS) & " and county <> '' ORDER BY zip asc"
                Else
                    sSql = "SELECT distinct zip as [ZIP Code],County,Place,WAS,State FROM usa where county <>'' ORDER BY zip asc"
                End If

                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the distinct county, code and state triples that have a non-empty code, in no set
    ''' order.
    ''' </summary>
    Public Function GetTableUSAcontee() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetTableUSAcontee = myDT
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = ""
                sSql = "SELECT distinct county,code,state FROM usa where code <>''"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Writes to the usa table before reading it: the UPDATE rewrites one misspelled state name so
    ''' the distinct WAS and state list shows a single spelling. After the first run the UPDATE
    ''' matches no rows.
    ''' </summary>
    Public Function GetDataTableWAS() As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableWAS = myDT
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "update usa set state='MASSACHUSETTS' WHERE STATE='MASSACHUSSETS'"
                ' The command runs on the shared ObjConDBAward, which the check above has just
                ' opened. The Using block disposes the command but leaves the connection open for
                ' FillNewDatSet.
                Using miComm As New OleDbCommand(sSql, ObjConDBAward)
                    miComm.ExecuteNonQuery()
                End Using
                sSql = "SELECT distinct WAS,State FROM usa ORDER BY was asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists USISL islands valid on Pardate, with their location and IOTA reference. A null
    ''' valid_until counts as still valid.
    ''' </summary>
    Public Function GetDataTableUSISL(Parcode As Short, Pardate As Date) As DataTable
        Dim myDT As New DataTable
        Dim sSql As String
        GetDataTableUSISL = myDT
        Try
            If OpenConnToDBAward("NORDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                sSql = "SELECT distinct isl_ref as [USISL Reference],island_name as Island,"
                sSql &= "Location,iota_ref as IOTA FROM usisl where"
                sSql &= " (valid_until >= " & DTsql(Pardate) & " or valid_until IS NULL) ORDER BY isl_ref asc"
                FillNewDatSet(sSql, myDT)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
End Namespace
