' Looks up award reference data from several award databases: reference tables for display, codes
' derived from postal codes, prefixes or county names, counts of holder records, and validity
' checks for call areas. Each method first opens a database chosen by a name string through
' OpenConnToDBAward and continues only when the status equals ClassBBlogger.SqlState.ExecSqlOK. It
' then either fills a DataTable through FillNewDatSet or walks rows returned by
' OpenReaderOnDBAward. The shared ObjConDBAward connection carries the queries, so the open call
' has to come first. Every method discards exceptions in its Catch, so callers see failure only as
' an empty table, string or list, zero, False, or Nothing for the ByRef table fillers.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Public Class ClassAward

    ''' <summary>
    ''' Returns the distinct rows of the belgium table, with the columns shown as WABP Reference,
    ''' PROVINCE and REGION and sorted by WABP. A failed connection or any exception returns the
    ''' new, empty DataTable.
    ''' </summary>
    Public Function GetDataTableWABP() As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("EUROPE")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT DISTINCT WABP as [WABP Reference],PROVINCE,"
            mySql = mySql & "REGNAME AS REGION FROM BELGIUM ORDER BY WABP asc"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Reads every row of belgium and returns "[wabp] PROVINCE" for the first row whose from_zip to
    ''' to_zip range contains the numeric value of ParCap. With no match or a failed connection it
    ''' returns an empty string.
    ''' </summary>
    Public Function GetWABPfromZipCode(ByVal ParCap As String) As String
        '***
        '*** Recupera la provincia belga dal codice postale
        '***  ES (List box "Award on list" ListBox12
        '***
        Dim msgFunzione As String = ""

        Try
            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return msgFunzione
            ' The whole table is fetched because the range test is done in code, not in the SQL.
            Dim mySql As String = "SELECT * FROM belgium"
            Dim intCap As Integer = 0
            Dim I As Integer = 0
            ' Val reads only the leading numeric part, and Option Strict Off lets its Double
            ' narrow to Integer. So "1050" gives 1050, and "1050B" also gives 1050.
            Dim VC As Integer = Val(ParCap)
            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        intCap = Val(DR.Item("from_zip"))
                        Dim intCap2 As Integer = Val(DR.Item("to_zip"))
                        For I = intCap To intCap2
                            If I = VC Then
                                msgFunzione = "[" & DR.Item("wabp") & "] " & DR.Item("PROVINCE")
                                ' Exit While leaves both the For and the row loop, so the first
                                ' matching row in reader order wins.
                                Exit While
                            End If
                        Next
                    End While
                End If
            End If
        Catch ex As Exception
        End Try

        Return msgFunzione
    End Function
    ''' <summary>
    ''' Looks up belgium rows by eucc when ParEucc is non-empty. Otherwise it compares wabp with the
    ''' first two characters of ParBca. The match is formatted as "[wabp] PROVINCE".
    ''' </summary>
    Public Function GetBelgiumWABP(ByVal ParEucc As String, ParBca As String) As String
        '***
        '*** Recupera la provincia belga dal codice eucc 
        '*** (List box "Award on list" ListBox12 e analisi call)
        '***
        Dim msgFunzione As String = ""

        Try
            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return msgFunzione
            Dim mySql As String = ""
            If ParEucc <> "" Then
                ' Single quotes are doubled so the value stays inside the SQL string literal.
                mySql = "SELECT wabp,province FROM belgium where eucc='" & ParEucc.Replace("'", "''") & "'"
            Else
                'LX0A
                Dim KarRef As String = ParBca.Substring(0, 2) 'LX
                ' KarRef comes from Substring(0, 2), so "LX0A" gives "LX". A ParBca shorter than
                ' two characters throws there, and the Catch leaves the empty result.
                mySql = "SELECT wabp,province FROM belgium where wabp='" & KarRef.Replace("'", "''") & "'"
            End If

            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    ' Each row overwrites msgFunzione, so when several rows match, the last one
                    ' read is returned.
                    While DR.Read() = True
                        msgFunzione = "[" & DR.Item("wabp") & "] " & DR.Item("PROVINCE")
                    End While
                End If
            End If
        Catch ex As Exception
        End Try

        Return msgFunzione
    End Function
    ''' <summary>
    ''' Returns distinct subdivision and LOCATOR (as WWL) rows from brazil. The first column is then
    ''' renamed for display, which relies on subdivision being the first selected column.
    ''' </summary>
    Public Function GetDataTableBRASIL() As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("SUDAMERICA")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT distinct subdivision,LOCATOR as WWL FROM brazil ORDER BY subdivision asc"
            Me.FillNewDatSet(mySql, ObjDT)
            If ObjDT IsNot Nothing Then
                ObjDT.Columns(0).ColumnName = "Name of State or District"
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Lists the distinct WAB squares of britannia for one code, with place, region, EURA and EUCC.
    ''' ParCodedxcc is an Integer, so it goes into the SQL without quotes.
    ''' </summary>
    Public Function GetDataTableWAB(ByVal ParCodedxcc As Integer) As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            mySql = "SELECT DISTINCT WABCODE AS [WAB SQUARE],gbplace as PLACE,regname as [REGION],"
            mySql = mySql & "EURA,EUCC FROM britannia where code=" & ParCodedxcc & " ORDER BY WABCODE asc"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Fills objDt with the distinct callsigns of wabholders whose invalid column is null,
    ''' optionally narrowed by ParSerie.
    ''' </summary>
    Public Sub GetDataTableBOOKS(ByRef objDt As DataTable, ByVal ParSerie As String)
        '*** 
        '*** Recupera books per la serie indicata
        '*** 

        Dim ObjDS As New DataSet
        Try
            Dim K As Integer
            K = OpenConnToDBAward("LoTW")
            ' On a failed connection objDt keeps whatever the caller passed in, whereas an
            ' exception sets it to Nothing.
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Sub
            Dim mySql As String = ""
            ' ParSerie is appended right after the table name, so it must be empty or start with
            ' its own WHERE clause. The branch below then adds the invalid-is-null condition with
            ' WHERE or AND to match. For example, ParSerie "WHERE x=1" yields "... from wabholders
            ' WHERE x=1 and invalid is null".
            mySql = "select DISTINCT callsign from wabholders " & ParSerie
            If ParSerie = "" Then
                mySql = mySql & " where invalid is null"
            Else
                '480 it means that condition already exists
                mySql = mySql & " and invalid is null"
            End If
            ' A local OleDbDataAdapter on ObjConDBAward fills a DataSet, whose first table is
            ' handed back.
            Dim mAdapter As New OleDbDataAdapter(mySql, ObjConDBAward)
            mAdapter.Fill(ObjDS)
            mAdapter.Dispose()
            ObjConDBAward.Close()
            ' objDt is replaced only when the fill produced at least one table.
            If ObjDS.Tables.Count > 0 Then objDt = ObjDS.Tables(0)
        Catch ex As Exception
            objDt = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Counts the wabholders rows for ParCall, under the same optional ParSerie filter as
    ''' GetDataTableBOOKS, whose dateval is on or before ParDataqso. Rows with a null dateval are
    ''' skipped.
    ''' </summary>
    Public Function GetNumberBOOKS(ByVal ParCall As String, ByVal ParSerie As String, _
                                  ParDataqso As Date) As Integer
        '*** 
        '*** Recupera il numero di books ottenuti alla data del qso
        '***


        Dim QSOin As Integer = 0
        Try
            Dim K As Integer
            K = OpenConnToDBAward("LoTW")
            ' Exit Function returns the function's default value 0, the same as QSOin's starting
            ' value.
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Function
            Dim DR As OleDbDataReader = Nothing
            Dim mySql As String = ""
            mySql = "select dateval from wabholders " & ParSerie
            If ParSerie = "" Then
                mySql = mySql & " where callsign=" & ModuleGlobal.CTsql(ParCall)
            Else
                mySql = mySql & " and callsign=" & ModuleGlobal.CTsql(ParCall)
            End If
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        If IsDBNull(DR.Item("dateval")) = False Then
                            ' CDate converts the stored value before comparing, and the test is
                            ' inclusive. For example, three holder rows dated before, on and after
                            ' the QSO date give a count of 2.
                            If ParDataqso >= CDate(DR.Item("dateval")) Then
                                QSOin += 1
                            End If
                        End If
                    End While
                End If
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
        Return QSOin
    End Function
    ''' <summary>
    ''' Fills objDt with gbplace, code and wabcode of the britannia rows marked island='*'. As in
    ''' GetDataTableBOOKS, an exception sets objDt to Nothing, while a failed connection leaves it
    ''' unchanged.
    ''' </summary>
    Public Sub GetDataTableWabIslands(ByRef objDt As DataTable)
        '*** 
        '*** Recupera le isole  (codice prefisso 110)
        '*** 

        Dim ObjDS As New DataSet
        Try
            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Sub
            Dim mySql As String = ""
            mySql = "select gbplace,code,wabcode from britannia"
            mySql = mySql & " where island='*'"
            Dim mAdapter As New OleDbDataAdapter(mySql, ObjConDBAward)
            mAdapter.Fill(ObjDS)
            mAdapter.Dispose()
            ObjConDBAward.Close()
            If ObjDS.Tables.Count > 0 Then objDt = ObjDS.Tables(0)
        Catch ex As Exception
            objDt = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns a two-item list, EURA then eucc, from the first britannia row whose wabcode equals
    ''' ParWABsq. The list is empty when no row matches or the connection fails.
    ''' </summary>
    Public Function GetBritanniaEUCCFromWABsq(ByVal ParWABsq As String) As ArrayList
        '***
        '*** Ricava il codice eucc della contea inglese dal wabsquare
        '***
        Dim List As New ArrayList

        Try
            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return List
            Dim mySql As String = "SELECT * FROM britannia where wabcode=" & CTsql(ParWABsq) & ""
            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        ' Concatenating with an empty string turns a DBNull column into an empty
                        ' string before trimming, so a read row always adds both items.
                        List.Add((DR.Item("EURA") & "").ToString.Trim())
                        List.Add((DR.Item("eucc") & "").ToString.Trim())
                        ' Exit While keeps only the first row, even when several rows share the
                        ' same wabcode.
                        Exit While
                    End While
                End If
            End If
        Catch ex As Exception
        End Try

        Return List
    End Function
    ''' <summary>
    ''' Code 245 reads the ireland table with eicounty as COUNTY. Any other code reads britannia
    ''' filtered by that code and adds PLACE and WAB_SQ, so the columns of the result depend on
    ''' ParCodedxcc. Rows are ordered by eura.
    ''' </summary>
    Public Function GetDataTableEURA_Britannia_Irlanda(ByVal ParCodedxcc As Short) As DataTable
        '*** 
        '*** Per recupera la eura dall eucc di britannia e irlanda
        '*** 

        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            If ParCodedxcc = 245 Then
                mySql = "SELECT DISTINCT EURA,EUCC,eicounty as COUNTY,regname as [REGION]"
                mySql = mySql & " FROM ireland ORDER BY eura asc"
            Else
                mySql = "SELECT DISTINCT EURA,EUCC,gbplace as PLACE,regname as [REGION],wabcode as WAB_SQ"
                mySql = mySql & " FROM britannia where code=" & ParCodedxcc & " ORDER BY eura asc"
            End If
            Me.FillNewDatSet(mySql, ObjDT)

            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Makes the same two-way choice on code 245 as GetDataTableEURA_Britannia_Irlanda. Here EUCC
    ''' is the first column and rows are ordered by eucc.
    ''' </summary>
    Public Function GetDataTableEUCC_Britannia_Irlanda(ByVal ParCodedxcc As Short) As DataTable
        '*** 
        '*** Per recupera le contee degli UK
        '*** 

        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            If ParCodedxcc = 245 Then
                mySql = "SELECT DISTINCT EUCC,EURA,eicounty as COUNTY,regname as [REGION]"
                'tabella ireland camb. dal 1.3.1 col 181106
                mySql = mySql & " FROM ireland ORDER BY eucc asc"
            Else
                mySql = "SELECT DISTINCT EUCC,EURA,gbplace as PLACE,regname as [REGION],wabcode as WAB_SQ"
                mySql = mySql & " FROM britannia where code=" & ParCodedxcc & " ORDER BY eucc asc"
            End If
            Me.FillNewDatSet(mySql, ObjDT)

            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Lists distinct EURA, EUCC and region rows of the bulgaria table, ordered by eura.
    ''' </summary>
    Public Function GetDataTableEURA_Bulgaria() As DataTable
        '*** 
        '*** Per recupera la eura dall eucc della bulgaria
        '*** 

        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            mySql = "SELECT DISTINCT EURA,EUCC,regname as [REGION]"
            mySql = mySql & " FROM bulgaria ORDER BY eura asc"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Appends eura and eucc, trimmed, to ParList for the first bulgaria row whose from_zip to
    ''' to_zip range contains the numeric value of ParCap. With no match, ParList is left as it was.
    ''' ParList must already exist, otherwise the Add throws and the exception is discarded.
    ''' </summary>
    Public Sub GetBULGARIA_AW(ByVal ParCap As String, ByRef ParList As ArrayList)
        '***
        '*** Recupera l'eura dal codice postale  ....
        '*** 
        Try

            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Sub
            Dim mySql As String = "SELECT * FROM bulgaria"
            Dim intCap As Integer = 0
            Dim I As Integer = 0
            Dim VC As Integer = Val(ParCap)
            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        intCap = Val(DR.Item("from_zip"))
                        Dim intCap2 As Integer = Val(DR.Item("to_zip"))
                        ' The loop is the same inclusive range test as in GetWABPfromZipCode. Exit
                        ' Sub ends the search at the first hit, so one call adds one eura and eucc
                        ' pair.
                        For I = intCap To intCap2
                            If I = VC Then
                                ParList.Add(DR.Item("eura").ToString.Trim)
                                ParList.Add(DR.Item("eucc").ToString.Trim)
                                Exit Sub
                            End If
                        Next
                    End While
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lists the distinct CISA references and island names of the cisa table for the given code,
    ''' sorted by reference.
    ''' </summary>
    Public Function GetDataTableCISA(ByVal Parcode As Short) As DataTable
        '*** 
        '*** Per recupera le isole del canada
        '*** 52  -    49  -   149
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("NORDAMERICA")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT DISTINCT cisa_ref as [CISA Reference],island_name as Island"
            mySql = mySql & " FROM cisa where code=" & Parcode & " ORDER BY cisa_ref asc"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
        Return ObjDT
    End Function
    ''' <summary>
    ''' Lists the distinct provincies values of the canada table in ascending order.
    ''' </summary>
    Public Function GetDataTableCANADAAWARD() As DataTable
        '*** 
        '*** Per recupera il canada
        '*** 
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("NORDAMERICA")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT DISTINCT PROVINCIES"
            mySql = mySql & " FROM canada ORDER BY provincies asc"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
        Return ObjDT
    End Function
    ''' <summary>
    ''' Returns the provincies value of canada that matches a reference. It returns an empty string
    ''' when nothing matches, the connection fails or an exception occurs.
    ''' </summary>
    Public Function GetProvinceOfCanadaOnRef(ByVal Parref As CUSTOMERaward, _
                                          ByVal ParName As String) As String
        '***
        '*** recupera la provincia del canada a partire dall'eucc (CONTEA)
        '***
        GetProvinceOfCanadaOnRef = ""
        Try
            Dim K As Integer
            K = OpenConnToDBAward("NORDAMERICA")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Function
            Dim mySql As String = ""
            Dim KarRef As String = ""
            'KARREF:  nome della provincia canadese
            Select Case Parref
                ' For CCC, the words CANADA, PROV. and TERRITORY are removed from ParName and the
                ' rest is trimmed. INSTR then keeps rows whose provincies contains that text
                ' anywhere. For example, "CANADA ONTARIO PROV." becomes "ONTARIO". The Replace
                ' calls are case-sensitive.
                Case CUSTOMERaward.CCC
                    KarRef = ParName.Replace("CANADA", "")
                    KarRef = KarRef.Replace("PROV.", "")
                    KarRef = KarRef.Replace("TERRITORY", "")
                    KarRef = KarRef.Trim()
                    mySql = "SELECT provincies FROM canada"
                    mySql = mySql & " where INSTR(provincies," & CTsql(KarRef) & ")"
                Case CUSTOMERaward.CISA
                    ' For CISA, the first two characters of ParName are compared with provpfx, and
                    ' a shorter ParName throws, leaving the result empty. Any other Parref value
                    ' leaves mySql empty.
                    KarRef = ParName.Substring(0, 2) '480
                    mySql = "SELECT provincies FROM canada"
                    mySql = mySql & " where provpfx=" & CTsql(KarRef)
            End Select

            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    ' When several rows match, the last one read is returned.
                    While DR.Read() = True
                        GetProvinceOfCanadaOnRef = DR.Item("provincies").ToString.Trim
                    End While
                End If
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' A ParcodeDxcc greater than zero limits the call areas to that code. Zero or a negative value
    ''' lists the call areas of all codes.
    ''' </summary>
    Public Function GetDataTableCCC(ByVal ParcodeDxcc As Short) As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("CCC")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT distinct CALLAREA,CONT AS CONTINENT FROM ccc"
            If ParcodeDxcc > 0 Then
                mySql = mySql & " where code=" & ParcodeDxcc & " ORDER BY callarea asc"
            Else
                mySql = mySql & " ORDER BY callarea asc"
            End If
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Does a two-step lookup. It first takes the callarea of the row matching both code and
    ''' prefix. If that gives nothing, it takes the callarea of any row for the code. In both passes
    ''' the last row read wins.
    ''' </summary>
    Public Function GetCCC(ByVal ParPrefix As String, ByVal ParDxccCode As Short) As String
        '*** Ricava il calarea del raggruppamento :USA,VE
        '*** versione 25.3.2.1.1
        GetCCC = String.Empty
        Try
            Dim K As Integer
            K = OpenConnToDBAward("CCC")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Function
            Dim DR As OleDbDataReader = Nothing
            Dim mySql As String = String.Empty
            mySql = "SELECT callarea FROM CCC where code=" & ParDxccCode & " and prefix='" & Replace(ParPrefix, "'", "''") & "'"
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    'Legge i prefissi e carica i codici calarea associato
                    While DR.Read() = True
                        GetCCC = DR.Item("callarea").ToString.Trim
                    End While
                End If
            End If
            ' The fallback also runs when the first query fails, since that too leaves GetCCC
            ' empty. For example, a ParPrefix absent under the code falls through and returns the
            ' callarea of the last row read for that code.
            If GetCCC = "" Then
                'Non lo trova col prefisso
                mySql = "SELECT callarea FROM CCC where code=" & ParDxccCode
                K = OpenReaderOnDBAward(mySql, DR)
                If K = ClassBBlogger.SqlState.ExecSqlOK Then
                    If DR.HasRows = True Then
                        'Legge i prefissi e carica i codici calarea associato
                        While DR.Read() = True
                            GetCCC = DR.Item("callarea").ToString.Trim
                        End While
                    End If
                End If
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as one CCC row for ParDxccCode accepts both the prefix and the date. It
    ''' returns False when none does, on a failed connection or on any exception.
    ''' </summary>
    Public Function ValidateCCC(ByVal ParPrefix As String, ByVal ParDate As Date, _
                              ByVal ParDxccCode As Short) As Boolean
        '***
        '*** CONTROLLA SE kA VALIDO, RIORGANIZZATO IL 13.10.2015
        '*** 
        ValidateCCC = False
        Try
            Dim K As Integer
            K = OpenConnToDBAward("CCC")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Function
            Dim DR As OleDbDataReader = Nothing
            Dim mySql As String = String.Empty
            Dim AdifDate As Boolean = False
            Dim AdifPfx As Boolean = False
            'Cerca il codice dxcc di appartenenza

            mySql = "SELECT callarea,code,cont,prefix,validbefore,validafter"
            mySql = mySql & " FROM CCC where code=" & ParDxccCode
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    'Legge i prefissi e carica i codici calarea associato
                    While DR.Read() = True
                        ' Both flags are reset for each row, so a prefix match from one row never
                        ' combines with a date match from another. A null prefix accepts any
                        ' ParPrefix; otherwise the trimmed stored prefix must equal ParPrefix
                        ' exactly.
                        AdifDate = False
                        AdifPfx = False
                        'C'è il prefisso oppure non c'è 
                        If IsDBNull(DR.Item("prefix")) = False Then
                            If DR.Item("prefix").ToString.Trim = ParPrefix Then
                                AdifPfx = True
                            End If
                        Else
                            AdifPfx = True
                        End If
                        'Verifica le date
                        If IsDBNull(DR.Item("validbefore")) = True And _
                        IsDBNull(DR.Item("validafter")) = True Then
                            'Valido in tutti i periodi
                            AdifDate = True
                        End If
                        ' The date test is an OR: the date passes if both bounds are null, if it
                        ' is on or before validbefore, or if it is on or after validafter. A row
                        ' with only validafter set rejects earlier dates, while a row with both
                        ' bounds accepts a date meeting either one. These late-bound comparisons
                        ' with DR.Item rely on Option Strict Off.
                        If IsDBNull(DR.Item("validbefore")) = False Then
                            If ParDate <= DR.Item("validbefore") Then
                                AdifDate = True
                            End If
                        End If
                        If IsDBNull(DR.Item("validafter")) = False Then
                            If ParDate >= DR.Item("validafter") Then
                                AdifDate = True
                            End If
                        End If
                        If AdifDate = True And AdifPfx = True Then
                            ValidateCCC = True
                            ' Exit While stops at the first row that passes both tests.
                            Exit While
                        End If
                    End While
                End If
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Picks the CDM query from ParCodeDxcc and ParWpx. Code 0 with an empty ParWpx returns every
    ''' distinct country. Code 248 selects prefix '9' when ParWpx contains a 9, and 'NOT9'
    ''' otherwise. Code 296 returns the MONTENEGRO row whatever ParWpx is. Any other code, including
    ''' 0 with a non-empty ParWpx, filters on that code.
    ''' </summary>
    Public Function GetDataTableCDM(ByVal ParWpx As String, ByVal ParCodeDxcc As Short) As DataTable
        '***
        '*** Restituisce la tabella per il Award CDM
        '*** 
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("EUROPE")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            If ParCodeDxcc = 0 And ParWpx = "" Then
                'recupera tutti i paesi come titoli di riga
                mySql = "SELECT distinct COUNTRY FROM CDM order by country asc"
            ElseIf ParCodeDxcc = 248 Then
                'RECUPERA L'ELENCO DELLE PROVINCE ITALIANE
                If ParWpx.Contains("9") Then
                    mySql = "SELECT COUNTRY FROM CDM where code=" & ParCodeDxcc & " and prefix='9'"
                Else
                    mySql = "SELECT COUNTRY FROM CDM where code=" & ParCodeDxcc & " and prefix='NOT9'"
                End If

            ElseIf ParCodeDxcc = 296 Then
                'Recupera il montenegro
                mySql = "SELECT COUNTRY FROM CDM where country='MONTENEGRO'"
            Else
                'recupera le colonne di dettaglio
                mySql = "SELECT COUNTRY FROM CDM where code=" & ParCodeDxcc & ""
            End If

            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
        Return ObjDT
    End Function
    ''' <summary>
    ''' Follows the pattern of GetDataTableBRASIL on the CHILE table: subdivision, the first
    ''' selected column, is renamed for display after the fill.
    ''' </summary>
    Public Function GetDataTableCHILE() As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("SUDAMERICA")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT distinct subdivision,DXCC FROM CHILE ORDER BY subdivision asc"
            Me.FillNewDatSet(mySql, ObjDT)
            If ObjDT IsNot Nothing Then
                ObjDT.Columns(0).ColumnName = "Name of Call Areas"
            End If
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Returns EURA and eucc for the first cyprus row whose postcode range contains the numeric
    ''' value of ParCap, read from the database opened as "mia". An empty list means no match or a
    ''' failure.
    ''' </summary>
    Public Function GetCiproEUCCfromZipCode(ByVal ParCap As String) As ArrayList
        '*** Recupera in una arraylist  EURA ED EUCC a partire dal codice postale
        Dim arrEquivEuccEura As New Collections.ArrayList

        Try
            Dim K As Integer
            K = OpenConnToDBAward("mia")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return arrEquivEuccEura
            Dim mySql As String = "SELECT * FROM cyprus"
            Dim fromzip As Integer = 0
            Dim tozip As Integer = 0
            Dim I As Integer = 0
            Dim VC As Integer = Val(ParCap)
            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        ' A stored postcode containing a hyphen past its first character has its
                        ' character at index 2 removed before Val reads it. So "12-34" becomes
                        ' "1234" and compares as 1234. Without a hyphen, the value goes to Val
                        ' unchanged.
                        If DR.Item("from_zip").ToString.IndexOf("-") > 0 Then
                            fromzip = Val(DR.Item("from_zip").ToString.Remove(2, 1))
                        Else
                            fromzip = Val(DR.Item("from_zip"))
                        End If

                        If DR.Item("to_zip").ToString.IndexOf("-") > 0 Then
                            tozip = Val(DR.Item("to_zip").ToString.Remove(2, 1))
                        Else
                            tozip = Val(DR.Item("to_zip"))
                        End If

                        ' Once both ends are converted, this is the same inclusive range test as
                        ' in GetWABPfromZipCode, and Exit While keeps the first match.
                        For I = fromzip To tozip
                            If I = VC Then
                                'aggiunge alla lista i due codici
                                arrEquivEuccEura.Add((DR.Item("EURA") & "").ToString.Trim())
                                arrEquivEuccEura.Add((DR.Item("eucc") & "").ToString.Trim())
                                Exit While
                            End If
                        Next
                    End While
                End If
            End If
        Catch ex As Exception
        End Try
        Return arrEquivEuccEura

    End Function
    ''' <summary>
    ''' IsEUCC chooses the leading column and the sort order. When True, EUCC comes first and rows
    ''' are ordered by eucc; when False, EURA comes first and rows are ordered by eura.
    ''' </summary>
    Public Function GetDataTableEURA_Cipro(ByVal IsEUCC As Boolean) As DataTable
        '*** 
        '*** Per recupera la eura dall eucc di Cipro
        '*** 

        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("mia")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = ""
            If IsEUCC Then
                mySql = "SELECT DISTINCT EUCC,EURA,eucc_name as Description,regname as [REGION]"
                mySql = mySql & " FROM cyprus ORDER BY eucc asc"
            Else
                mySql = "SELECT DISTINCT EURA,EUCC,eucc_name as Description,regname as [REGION]"
                mySql = mySql & " FROM cyprus ORDER BY eura asc"
            End If

            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Lists the distinct entries of 9A_COTA with reference, name as CASTLE, WCA and county, read
    ''' from the database opened as "CCC".
    ''' </summary>
    Public Function GetDataTable_9A_COTA() As DataTable
        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("CCC")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT DISTINCT REF,NAME AS CASTLE,WCA,COUNTY"
            mySql = mySql & " FROM 9A_COTA ORDER BY REF ASC"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try

        Return ObjDT
    End Function
    ''' <summary>
    ''' Lists the distinct county and EURA pairs of the cca table, with the county column shown as
    ''' 9A COUNTY.
    ''' </summary>
    Public Function GetDataTableCCA() As DataTable
        '***
        '*** restituisce la tabella contenente le contee della Croazia
        '***

        Dim ObjDT As New DataTable
        Dim K As Integer

        Try
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Return ObjDT
            Dim mySql As String = "SELECT DISTINCT COUNTY as [9A COUNTY],EURA"
            mySql = mySql & " FROM cca ORDER BY COUNTY ASC"
            Me.FillNewDatSet(mySql, ObjDT)
            ObjConDBAward.Close()
        Catch ex As Exception
        End Try
        Return ObjDT
    End Function
    ''' <summary>
    ''' Appends county, eura and eucc, trimmed and in that order, to ParList for the first cca row
    ''' whose from_zip to to_zip range contains the numeric value of ParCap. No match leaves ParList
    ''' unchanged, and a missing ParList makes the Add throw into the discarding Catch.
    ''' </summary>
    Public Sub GetCROAZIA_AW(ByVal ParCap As String, ByRef ParList As ArrayList)
        '***
        '*** Recupera l'eura dal codice postale  CROAZIA
        '*** 
        Try

            Dim K As Integer
            K = OpenConnToDBAward("europe")
            If K <> ClassBBlogger.SqlState.ExecSqlOK Then Exit Sub
            Dim mySql As String = "SELECT * FROM cca"
            Dim intCap As Integer = 0
            Dim I As Integer = 0
            Dim VC As Integer = Val(ParCap)
            Dim DR As OleDbDataReader = Nothing
            K = OpenReaderOnDBAward(mySql, DR)
            If K = ClassBBlogger.SqlState.ExecSqlOK Then
                If DR.HasRows = True Then
                    While DR.Read() = True
                        intCap = Val(DR.Item("from_zip"))
                        Dim intCap2 As Integer = Val(DR.Item("to_zip"))
                        For I = intCap To intCap2
                            If I = VC Then
                                ParList.Add(DR.Item("county").ToString.Trim)
                                ParList.Add(DR.Item("eura").ToString.Trim)
                                ParList.Add(DR.Item("eucc").ToString.Trim)
                                Exit Sub
                            End If
                        Next
                    End While
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
