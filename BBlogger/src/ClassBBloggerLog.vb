Imports BBlogger.ClassAward
Imports System.Data.OleDb

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Runs a caller-supplied query on the log database and hands back the first result table
    ''' through objDT. It only runs the query when OpenConnToDBLog reports SqlState.ExecSqlOK. If
    ''' the connection cannot be opened, objDT keeps whatever table the caller passed in. If an
    ''' error is thrown, objDT is set to Nothing. This method does not close the connection
    ''' afterwards.
    ''' </summary>
    Public Sub GetTableAwardInLog(ByVal ParQuery As String, ByRef objDT As DataTable, Optional ByVal converti As Boolean = False)
        Try

            If OpenConnToDBLog() = SqlState.ExecSqlOK Then

                If converti Then
                    ' When converti is set, the query text is first passed through
                    ' ConvertDistinctToGroupBy, and the rewritten text is what actually runs.
                    ParQuery = ConvertDistinctToGroupBy(ParQuery)
                End If

                Using ObjOleReader As New OleDbCommand(ParQuery, ObjConDBLog)
                    Dim ds As New DataSet()
                    Dim adapter As New OleDbDataAdapter(ObjOleReader)
                    adapter.Fill(ds, "mylog")
                    If (Not ds.Tables(0) Is Nothing) Then
                        objDT = ds.Tables(0)
                    End If
                    adapter.Dispose()

                End Using
            End If

        Catch ex As Exception
            ' Any error replaces the caller's table with Nothing, so callers must test for Nothing
            ' before reading rows.
            objDT = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Collects the wpx values from the rows of sqlQuery into a list of distinct prefixes, kept in
    ''' the order they are first met. The query must return a column named wpx. On any failure the
    ''' list built so far is returned, and it may be empty.
    ''' </summary>
    Function GetArrayListWpx(ByVal sqlQuery As String) As ArrayList
        Dim LW = New ArrayList
        Try
            Dim OleRead As System.Data.OleDb.OleDbDataReader = Nothing
            If OpenReaderOnDataBase(sqlQuery, OleRead) = SqlState.ExecSqlOK Then
                While OleRead.Read
                    ' NTV turns a database null into "", so null and blank prefixes are both left
                    ' out of the list.
                    If NTV(OleRead("wpx"), "").ToString <> "" Then
                        ' ArrayList.Contains compares strings exactly, so "I1" and "i1" would both
                        ' be kept. Each check scans the whole list, so the cost grows with the
                        ' square of the number of distinct prefixes.
                        If Not LW.Contains(OleRead("wpx").ToString()) Then
                            LW.Add(OleRead("wpx").ToString())
                        End If
                    End If
                End While
            End If
            ' The log connection is closed whether or not the reader opened. If reading throws
            ' first, the jump to Catch skips this close.
            CloseDBLog()
            OleRead = Nothing
        Catch ex As Exception

        End Try
        Return LW
    End Function

    ''' <summary>
    ''' Returns the QSOs in the log that count towards one award reference, taken from ParQso for
    ''' the award ParType. A base SELECT joins mylog to EQSL so that the LoTW and eQSL flags come
    ''' along. A WHERE clause is then added that depends on the award type. The rows are filtered in
    ''' memory down to the active log's MYCALL and LOGNAME. This method uses ObjConDBLog without
    ''' opening it, so the connection must already be open. Any error gives Nothing.
    ''' </summary>
    Public Function GetListOfCalls(ByVal ParQso As QSOLOG, ByVal ParType As tipoAward) As DataTable
        Dim objDT As DataTable = Nothing
        Try
            Dim mstr As String = ""

            ' DISTINCT works on every selected column, so one QSO row appears once, even if the
            ' left join could repeat it.
            mstr = "select distinct mylog.id,mylog.CALLSIGN,mylog.datautc AS QSODATE,mylog.modo AS [MODE],"
            mstr &= "mylog.banda AS [BAND],mylog.QSLr,eqsl.LotwQslr,eqsl.eQsLr, mylog.mycall, mylog.logname from mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"


            ' An award type with no Case here adds no WHERE clause, so every QSO is fetched and
            ' only the in-memory call and log filter narrows the result.
            Select Case ParType
                Case tipoAward.DXCC_CW
                    ' The DXCC cases count a contact as confirmed when the paper QSL is 'Y' or
                    ' 'D', or LoTW is 'Y'. eQSL is not accepted for these. CODEDXCC and WAZ are
                    ' appended as bare numbers, while text values go through CTsql.
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND modo='CW'"
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                Case tipoAward.DXCC_PHONE
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND (modo='SSB' OR modo='AM' OR modo='FM')"
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                Case tipoAward.DXCC_RTTY
                    ' The RTTY case takes every mode not in the exclusion list, so FT8 or PSK31
                    ' match. A row whose modo is null fails every <> test in SQL and is left out.
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND (modo<>'SSB' AND modo<>'CW'"
                    mstr &= " AND modo<>'AM' AND modo <>'FM' AND modo<>'FAX'"
                    mstr &= " AND modo<>'ATV' AND modo<>'DV' AND modo<>'PCW')"
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                Case tipoAward.DXCC_SAT
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND modo='SAT'"
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                Case tipoAward.DXCC_MIXED
                    ' DXCC_MIXED filters by entity and band, not by mode, so here the band comes
                    ' from ParQso as well.
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND banda=" & CTsql(ParQso.BANDA)
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                Case tipoAward.CQ_DX
                    mstr &= " WHERE codedxcc = " & ParQso.CODEDXCC & " AND banda=" & CTsql(ParQso.BANDA)
                    ' CQ_DX, WPX and USA_CA accept an eQSL confirmation in place of LoTW.
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.eQsLr='Y')"
                Case tipoAward.WAC
                    ' WAC has no confirmation condition, so worked contacts on the band are listed
                    ' whether confirmed or not. The same holds for every reference award below
                    ' that adds only a WHERE on its own column.
                    mstr &= " WHERE wac = " & CTsql(ParQso.WAC) & " AND banda=" & CTsql(ParQso.BANDA)
                Case tipoAward.WAZ
                    mstr &= " WHERE waz = " & ParQso.WAZ & " AND banda=" & CTsql(ParQso.BANDA)
                    ' WAZ is the only case that accepts all four confirmations: paper 'Y', paper
                    ' 'D', eQSL and LoTW.
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.eQsLr='Y' or eqsl.lotwqslr='Y')"
                Case tipoAward.IOTA
                    mstr &= " WHERE IOTA_REF=" & CTsql(ParQso.IOTA_REF)
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.lotwqslr='Y')"
                ' WAS and TRIPLE_PLAY_WAS share one filter on the WAS reference, so both list the
                ' same contacts.
                Case tipoAward.WAS, tipoAward.TRIPLE_PLAY_WAS
                    mstr &= " WHERE WAS=" & CTsql(ParQso.REF_AWD.WAS)
                Case tipoAward.BCA
                    mstr &= " WHERE BCA=" & CTsql(ParQso.REF_AWD.BCA)
                Case tipoAward.CASHOTA
                    mstr &= " WHERE CASHOTA=" & CTsql(ParQso.REF_AWD.CASHOTA)
                Case tipoAward.CISA
                    mstr &= " WHERE CISA=" & CTsql(ParQso.REF_AWD.CISA)
                Case tipoAward.CORA
                    mstr &= " WHERE CORA=" & CTsql(ParQso.REF_AWD.CORA)
                Case tipoAward.COTA_RUSSIA
                    mstr &= " WHERE COTA_RUSSIA=" & CTsql(ParQso.REF_AWD.COTA_RUSSIA)
                Case tipoAward.DCE
                    mstr &= " WHERE DCE=" & CTsql(ParQso.REF_AWD.DCE)
                Case tipoAward.DCI
                    mstr &= " WHERE DCI=" & CTsql(ParQso.REF_AWD.DCI)
                Case tipoAward.DCIN
                    mstr &= " WHERE DCIN=" & CTsql(ParQso.REF_AWD.DCIN)
                Case tipoAward.DCS
                    mstr &= " WHERE DCS=" & CTsql(ParQso.REF_AWD.DCS)
                Case tipoAward.DIA
                    mstr &= " WHERE DIA=" & CTsql(ParQso.REF_AWD.DIA)
                Case tipoAward.DIE
                    mstr &= " WHERE DIE=" & CTsql(ParQso.REF_AWD.DIE)
                Case tipoAward.DIEI
                    mstr &= " WHERE DIEI=" & CTsql(ParQso.REF_AWD.DIEI)
                Case tipoAward.DFCF
                    mstr &= " WHERE DFCF=" & CTsql(ParQso.REF_AWD.DFCF)
                Case tipoAward.DIFM
                    mstr &= " WHERE DIFM=" & CTsql(ParQso.REF_AWD.DIFM)
                Case tipoAward.DME
                    mstr &= " WHERE DME=" & CTsql(ParQso.REF_AWD.DME)
                Case tipoAward.DLI
                    mstr &= " WHERE DLI=" & CTsql(ParQso.REF_AWD.DLI)
                Case tipoAward.GCOTA
                    mstr &= " WHERE GCOTA=" & CTsql(ParQso.REF_AWD.GCOTA)
                Case tipoAward.GIA
                    mstr &= " WHERE GIA=" & CTsql(ParQso.REF_AWD.GIA)
                Case tipoAward.IIA
                    mstr &= " WHERE IIA=" & CTsql(ParQso.REF_AWD.IIA)
                Case tipoAward.IOCA
                    mstr &= " WHERE IOCA=" & CTsql(ParQso.REF_AWD.IOCA)
                Case tipoAward.IOSA
                    mstr &= " WHERE IOSA=" & CTsql(ParQso.REF_AWD.IOSA)
                Case tipoAward.LIGHTHOUSES
                    mstr &= " WHERE LIGHTHOUSES=" & CTsql(ParQso.REF_AWD.LIGHTHOUSES)
                Case tipoAward.MIA
                    mstr &= " WHERE MIA=" & CTsql(ParQso.REF_AWD.MIA)
                Case tipoAward.USISL
                    mstr &= " WHERE USISL=" & CTsql(ParQso.REF_AWD.USISL)
                Case tipoAward.WFF
                    mstr &= " WHERE WFF=" & CTsql(ParQso.REF_AWD.WFF)
                Case tipoAward.WLOTA
                    mstr &= " WHERE WLOTA=" & CTsql(ParQso.REF_AWD.WLOTA)
                Case tipoAward.SCOTIA
                    mstr &= " WHERE SCOTIA=" & CTsql(ParQso.REF_AWD.SCOTIA)
                Case tipoAward.SOTA
                    mstr &= " WHERE SOTA=" & CTsql(ParQso.REF_AWD.SOTA)
                Case tipoAward.JIA
                    mstr &= " WHERE JIA=" & CTsql(ParQso.REF_AWD.JIA)
                Case tipoAward.RRA
                    mstr &= " WHERE RRA=" & CTsql(ParQso.REF_AWD.RRA)
                Case tipoAward.PIP_PORTUGAL
                    mstr &= " WHERE PIP_PORTUGAL=" & CTsql(ParQso.REF_AWD.PIP_PORTUGAL)
                Case tipoAward.SPIA
                    mstr &= " WHERE SPIA=" & CTsql(ParQso.REF_AWD.SPIA)
                Case tipoAward.DAV
                    mstr &= " WHERE DAV=" & CTsql(ParQso.REF_AWD.DAV)
                Case tipoAward.WVA
                    mstr &= " WHERE WVA=" & CTsql(ParQso.REF_AWD.WVA)
                Case tipoAward.DAS
                    mstr &= " WHERE DAS=" & CTsql(ParQso.REF_AWD.DAS)
                Case tipoAward.DIP
                    mstr &= " WHERE DIP=" & CTsql(ParQso.REF_AWD.DIP)
                Case tipoAward.DIFO
                    mstr &= " WHERE DIFO=" & CTsql(ParQso.REF_AWD.DIFO)
                Case tipoAward.CCA
                    mstr &= " WHERE CCA=" & CTsql(ParQso.REF_AWD.CCA)
                Case tipoAward.RAAG
                    mstr &= " WHERE RAAG=" & CTsql(ParQso.REF_AWD.RAAG)
                Case tipoAward.WABP
                    mstr &= " WHERE WABP=" & CTsql(ParQso.REF_AWD.WABP)
                Case tipoAward.C19D
                    mstr &= " WHERE C19D=" & CTsql(ParQso.REF_AWD.C19D)
                Case tipoAward.CANADAWARD
                    mstr &= " WHERE CANADAWARD=" & CTsql(ParQso.REF_AWD.CANADAWARD)
                Case tipoAward.ATDA
                    mstr &= " WHERE ATDA=" & CTsql(ParQso.REF_AWD.ATDA)
                Case tipoAward.ROMANIA
                    mstr &= " WHERE ROMANIA=" & CTsql(ParQso.REF_AWD.ROMANIA)
                Case tipoAward.HOLYLAND
                    mstr &= " WHERE HOLYLAND=" & CTsql(ParQso.REF_AWD.HOLYLAND)
                Case tipoAward.WASA
                    mstr &= " WHERE WASA=" & CTsql(ParQso.REF_AWD.WASA)
                Case tipoAward.SCA
                    mstr &= " WHERE SCA=" & CTsql(ParQso.REF_AWD.SCA)
                Case tipoAward.IFFA
                    mstr &= " WHERE IFFA=" & CTsql(ParQso.REF_AWD.IFFA)
                Case tipoAward.DMI
                    mstr &= " WHERE DMI=" & CTsql(ParQso.REF_AWD.DMI)
                Case tipoAward.EURA
                    mstr &= " WHERE EURA=" & CTsql(ParQso.REF_AWD.EURA)
                Case tipoAward.WABRA
                    mstr &= " WHERE WABRA=" & CTsql(ParQso.REF_AWD.WABRA)
                Case tipoAward.WACE
                    mstr &= " WHERE WACE=" & CTsql(ParQso.REF_AWD.WACE)
                Case tipoAward.WAIP
                    mstr &= " WHERE WAIP=" & CTsql(ParQso.REF_AWD.WAIP)
                Case tipoAward.WAJA
                    mstr &= " WHERE WAJA=" & CTsql(ParQso.REF_AWD.WAJA)
                Case tipoAward.WALA
                    mstr &= " WHERE WALA=" & CTsql(ParQso.REF_AWD.WALA)
                Case tipoAward.WANCA
                    mstr &= " WHERE WANCA=" & CTsql(ParQso.REF_AWD.WANCA)
                Case tipoAward.WASL
                    mstr &= " WHERE WASL=" & CTsql(ParQso.REF_AWD.WASL)
                Case tipoAward.WAU
                    mstr &= " WHERE WAU=" & CTsql(ParQso.REF_AWD.WAU)
                Case tipoAward.RUSSIA
                    ' In this case the column name differs from the award name: RUSSIA looks up
                    ' OBLAST. Likewise SPPA looks up SP_POWIAT and USA_CA looks up COUNTY.
                    mstr &= " WHERE OBLAST=" & CTsql(ParQso.REF_AWD.OBLAST)
                Case tipoAward.POLSKA
                    mstr &= " WHERE POLSKA=" & CTsql(ParQso.REF_AWD.POLSKA)
                Case tipoAward.RDA
                    mstr &= " WHERE RDA=" & CTsql(ParQso.REF_AWD.RDA)
                Case tipoAward.SPPA
                    mstr &= " WHERE SP_POWIAT=" & CTsql(ParQso.REF_AWD.SP_POWIAT)
                Case tipoAward.TPEA
                    mstr &= " WHERE TPEA=" & CTsql(ParQso.REF_AWD.TPEA)
                Case tipoAward.TRA
                    mstr &= " WHERE TRA=" & CTsql(ParQso.REF_AWD.TRA)
                Case tipoAward.URDA
                    mstr &= " WHERE URDA=" & CTsql(ParQso.REF_AWD.URDA)
                Case tipoAward.USA_CA
                    mstr &= " WHERE COUNTY=" & CTsql(ParQso.REF_AWD.COUNTY)
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.eQsLr='Y')"
                Case tipoAward.CCC
                    mstr &= " WHERE CCC=" & CTsql(ParQso.REF_AWD.CCC)
                Case tipoAward.CDM
                    mstr &= " WHERE CDM=" & CTsql(ParQso.REF_AWD.CDM)
                Case tipoAward.DDFM
                    mstr &= " WHERE DDFM=" & CTsql(ParQso.REF_AWD.DDFM)
                Case tipoAward.DPF
                    mstr &= " WHERE DPF=" & CTsql(ParQso.REF_AWD.DPF)
                Case tipoAward.DOK
                    mstr &= " WHERE DOK=" & CTsql(ParQso.REF_AWD.DOK)
                Case tipoAward.H26
                    mstr &= " WHERE H26=" & CTsql(ParQso.REF_AWD.H26)
                Case tipoAward.JCC
                    mstr &= " WHERE JCC=" & CTsql(ParQso.REF_AWD.JCC)
                Case tipoAward.JCG
                    mstr &= " WHERE JCG=" & CTsql(ParQso.REF_AWD.JCG)
                Case tipoAward.PGA
                    mstr &= " WHERE PGA=" & CTsql(ParQso.REF_AWD.PGA)
                Case tipoAward.GIOTA
                    mstr &= " WHERE GIOTA=" & CTsql(ParQso.REF_AWD.GIOTA)
                Case tipoAward.DVGE
                    mstr &= " WHERE DVGE=" & CTsql(ParQso.REF_AWD.DVGE)
                Case tipoAward.WCA
                    mstr &= " WHERE WCA=" & CTsql(ParQso.REF_AWD.WCA)
                Case tipoAward.OK_COUNTIES_AWARD
                    mstr &= " WHERE OK_COUNTIES_AWARD=" & CTsql(ParQso.REF_AWD.OK_COUNTIES_AWARD)
                Case tipoAward.SLOVENSKO
                    mstr &= " WHERE SLOVENSKO=" & CTsql(ParQso.REF_AWD.SLOVENSKO)
                Case tipoAward.COTA_9A
                    mstr &= " WHERE COTA_9A=" & CTsql(ParQso.REF_AWD.COTA_9A)
                Case tipoAward.CCA_OK
                    mstr &= " WHERE CCA_OK=" & CTsql(ParQso.REF_AWD.CCA_OK)
                Case tipoAward.SCA_OM
                    mstr &= " WHERE SCA_OM=" & CTsql(ParQso.REF_AWD.SCA_OM)
                Case tipoAward.S5_WCA
                    mstr &= " WHERE S5_WCA=" & CTsql(ParQso.REF_AWD.S5_WCA)
                Case tipoAward.ZWP
                    mstr &= " WHERE ZWP=" & CTsql(ParQso.REF_AWD.ZWP)
                Case tipoAward.RHO
                    mstr &= " WHERE RHO=" & CTsql(ParQso.REF_AWD.RHO)
                Case tipoAward.COTA_YL
                    mstr &= " WHERE COTA_YL=" & CTsql(ParQso.REF_AWD.COTA_YL)
                Case tipoAward.DCFP
                    mstr &= " WHERE DCFP=" & CTsql(ParQso.REF_AWD.DCFP)
                Case tipoAward.DMHP
                    mstr &= " WHERE DMHP=" & CTsql(ParQso.REF_AWD.DMHP)
                Case tipoAward.IDES
                    mstr &= " WHERE IDES=" & CTsql(ParQso.REF_AWD.IDES)
                Case tipoAward.ASC_AWARD
                    mstr &= " WHERE ASC_AWARD=" & CTsql(ParQso.REF_AWD.ASC_AWARD)
                Case tipoAward.WPX
                    mstr &= " WHERE wpx=" & CTsql(ParQso.WPX)
                    mstr &= " and (mylog.qslr='Y' or mylog.qslr='D' or eqsl.eQsLr='Y')"
                Case tipoAward.IIA_NEW
                    mstr &= " WHERE IIA_NEW=" & CTsql(ParQso.REF_AWD.IIA_NEW)
                Case tipoAward.LDK
                    mstr &= " WHERE LDK=" & CTsql(ParQso.REF_AWD.LDK)
                Case tipoAward.DMF
                    mstr &= " WHERE DMF=" & CTsql(ParQso.REF_AWD.DMF)
                Case tipoAward.DPI
                    mstr &= " WHERE DPI=" & CTsql(ParQso.REF_AWD.DPI)
                Case tipoAward.WHSA
                    mstr &= " WHERE WHSA=" & CTsql(ParQso.REF_AWD.WHSA)
                Case tipoAward.WAIL
                    mstr &= " WHERE WAIL=" & CTsql(ParQso.REF_AWD.WAIL)
                Case tipoAward.DIA_IT
                    mstr &= " WHERE DIA_IT=" & CTsql(ParQso.REF_AWD.DIA_IT)
                Case tipoAward.DVR
                    mstr &= " WHERE DVR=" & CTsql(ParQso.REF_AWD.DVR)
                Case tipoAward.DEE
                    mstr &= " WHERE DEE=" & CTsql(ParQso.REF_AWD.DEE)
                Case tipoAward.EUCC
                    mstr &= " WHERE EUCC=" & CTsql(ParQso.REF_AWD.EUCC)
            End Select
            ' The order clause is added after the Select Case, so it always follows whatever WHERE
            ' clause was built, or the bare FROM clause.
            mstr &= " order by callsign asc"
            Using ObjOleReader As New OleDbCommand(mstr, ObjConDBLog)
                Dim ds As New DataSet()
                Dim adapter As New OleDbDataAdapter(ObjOleReader)
                adapter.Fill(ds, "mylog")
                If (Not ds.Tables(0) Is Nothing) Then

                    objDT = ds.Tables(0)

                    ' Single quotes are doubled because DataTable.Select uses quoted string
                    ' literals. For example, a log name it's log becomes 'it''s log'. Without
                    ' this, a quote in the call or log name would break the expression and lead to
                    ' the Nothing return.
                    Dim filterexpression As String = String.Format("mycall = '{0}' AND logname = '{1}'",
                                                                    Strings.Replace(VistaLogOM.MYCALL, "'", "''"),
                                                                    Strings.Replace(VistaLogOM.LOGNAME, "'", "''"))
                    ' The SQL does not limit rows to the active log. All matching rows across logs
                    ' are fetched first and narrowed here. This is why mycall and logname are in
                    ' the SELECT list.
                    Dim foundrows() As DataRow = objDT.Select(filterexpression)
                    Dim objDTTemp As New DataTable("mylog")
                    ' Clone copies only the columns and table name, with no rows, so ImportRow can
                    ' copy across just the matching rows. The empty table created on the line
                    ' above is discarded.
                    objDTTemp = objDT.Clone
                    For Each row As DataRow In foundrows
                        objDTTemp.ImportRow(row)
                    Next
                    objDT = objDTTemp

                End If

                adapter.Dispose()

            End Using

            ' If Fill produced no table, objDT is still Nothing here, and that is what the caller
            ' receives.
            Return objDT

        Catch ex As Exception
            ' Any error, including a closed ObjConDBLog, ends in Nothing rather than an empty
            ' table.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Lists the QSOs in the active log that carry a given reference of a user-defined award,
    ''' stored as awd_name and awd_ref rows in LogMYAWARDS and linked by idqso. Unlike
    ''' GetListOfCalls, it filters by MYCALL and LOGNAME in SQL. It applies no confirmation
    ''' condition, so worked but unconfirmed contacts are included. It too relies on ObjConDBLog
    ''' already being open.
    ''' </summary>
    Public Function GetListOfCallsCustomize(ByVal ParQso As QSOLOG, ByVal ParAward As String, ByVal ParRef As String) As DataTable
        Dim objDT As DataTable = Nothing
        Try
            Dim mstr As String = ""
            mstr = " select distinct mylog.id,mylog.CALLSIGN,mylog.datautc AS QSODATE,mylog.modo AS [MODE],"
            mstr &= " mylog.banda AS [BAND],mylog.QSLr,eqsl.LotwQslr,eqsl.eQsLr"
            ' Jet SQL needs the first join inside parentheses before a second JOIN can follow,
            ' which is why the FROM clause is nested.
            mstr &= " FROM (mylog LEFT JOIN LogMYAWARDS L ON l.idqso=mylog.id)"
            mstr &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            mstr &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            mstr &= " mylog.LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            ' Because the WHERE clause tests columns from L, a QSO with no LogMYAWARDS row fails
            ' it. The LEFT JOIN therefore acts as an inner join for this table, while EQSL stays
            ' optional.
            mstr &= " AND L.awd_name=" & CTsql(ParAward)
            ' DISTINCT folds together rows repeated by duplicate award records for the same QSO,
            ' since no LogMYAWARDS column is selected.
            mstr &= " AND L.awd_ref=" & CTsql(ParRef)

            mstr &= " order by callsign asc"
            Using ObjOleReader As New OleDbCommand(mstr, ObjConDBLog)
                Dim ds As New DataSet()
                Dim adapter As New OleDbDataAdapter(ObjOleReader)
                adapter.Fill(ds, "mylog")
                If (Not ds.Tables(0) Is Nothing) Then
                    objDT = ds.Tables(0)
                End If
                adapter.Dispose()

            End Using
        Catch ex As Exception
        End Try
        ' The error is swallowed, so the caller gets Nothing on failure. It cannot tell this apart
        ' from a query that produced no table.
        Return objDT
    End Function

End Class
