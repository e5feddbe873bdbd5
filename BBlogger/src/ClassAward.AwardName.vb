' Looks up the display name of one award reference code and returns it as a single trimmed string.
' GetCustomerReferenceName first picks, for the given award type, a database key and a SELECT
' statement. It then opens that database through OpenConnToDBAward and a reader through
' OpenReaderOnDBAward, formats every returned row in a way that depends on the award type, and
' closes the shared ObjConDBAward connection. Several award types share a database or even a table
' and differ only in the key column, so the first Select Case can't be collapsed by table alone.
' Any exception turns the result into an empty string, the same value given when no row matches.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ClassAward

#Region "AWARD NAME"


    ''' <summary>
    ''' Returns the formatted name for ParRef within the award type Ref. ParCode is used only by
    ''' MIA, IOCA and IOTA, as a second key. ZipCode is used only by WALA and WANCA, and only when
    ''' it is exactly four characters long. Each row read overwrites the result, so when several
    ''' rows match, the last row read wins. When none match, the result is an empty string. A failed
    ''' connection or reader gives the same empty result.
    ''' </summary>
    Function GetCustomerReferenceName(ByVal ParRef As String, ByVal Ref As tipoAward, ByVal ParCode As Short, Optional ZipCode As String = "") As String
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' con il ref estrae il nome della referenza del cliente
        ' Ref definisce la tabella su cui verra aperto il recordset
        ' ParCode valorizzato sta a significare che è un award che richiede 2 chiavi
        ' ZipCode serve per WALA che ha 2 referenze per lo stesso castello se in zone diverse
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        GetCustomerReferenceName = String.Empty
        ' Everything sits in one Try, so a Substring on a too-short ParRef, a failed query or a
        ' missing column all end in the Catch below and yield an empty string rather than an
        ' exception.
        Try
            Dim rs As OleDb.OleDbDataReader = Nothing
            Dim TbSQL As String = String.Empty
            Dim DBtoConnect As String = String.Empty
            ' For a tipoAward value not listed here, DBtoConnect and TbSQL both stay empty and are
            ' still passed on to OpenConnToDBAward and OpenReaderOnDBAward.
            Select Case Ref
                ' DAI also selects comune, because the reading loop appends it after the name as
                ' "name, comune".
                Case tipoAward.DAI
                    DBtoConnect = "abbeys"
                    TbSQL = "SELECT nome as refname,comune FROM tabellaabbazie where id_dai=" & CTsql(ParRef) & ""
                Case tipoAward.MIA
                    DBtoConnect = "MIA"
                    ' ParCode is turned into text and appended without quotes as a second
                    ' condition, so a MIA name is found only when both the codice and code columns
                    ' match.
                    TbSQL = "SELECT nome as refname FROM mia where codice=" & CTsql(ParRef) & " and code=" & CType(ParCode, String) & ""
                Case tipoAward.IOCA
                    DBtoConnect = "MIA"
                    ' IOCA reads the same mia table as MIA but matches its reference against the
                    ' awd column instead of codice.
                    TbSQL = "SELECT nome as refname FROM mia where awd=" & CTsql(ParRef) & " and code=" & CType(ParCode, String) & ""
                Case tipoAward.DCI
                    DBtoConnect = "DCI"
                    TbSQL = "SELECT castello as refname FROM DCI where ref=" & CTsql(ParRef) & ""
                Case tipoAward.DOK
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT descriz as refname FROM DOK where codice=" & CTsql(ParRef) & ""
                Case tipoAward.H26
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT descriz as refname FROM H26 where codice=" & CTsql(ParRef) & ""
                Case tipoAward.IIA
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT descrizione as refname FROM IIA where codice=" & CTsql(ParRef) & ""
                Case tipoAward.JCC
                    DBtoConnect = "JAPAN"
                    TbSQL = "SELECT city as refname FROM JCC where jcc_code=" & CTsql(ParRef) & ""
                Case tipoAward.JCG
                    DBtoConnect = "JAPAN"
                    TbSQL = "SELECT gun as refname FROM jcg where jcg_code=" & CTsql(ParRef) & ""
                Case tipoAward.WAJA
                    DBtoConnect = "JAPAN"
                    TbSQL = "SELECT prefecture as refname FROM waja where nr=" & CTsql(ParRef) & ""
                Case tipoAward.RUSSIA
                    DBtoConnect = "RUSSIA"
                    TbSQL = "SELECT subdivision as refname FROM RUSSIA where obl_code=" & CTsql(ParRef) & ""
                Case tipoAward.RDA
                    DBtoConnect = "RUSSIA"
                    TbSQL = "SELECT descrizione as refname FROM RDA where rda_code=" & CTsql(ParRef) & ""
                Case tipoAward.IOTA
                    DBtoConnect = "IOTA"
                    ' IOTA also needs the ParCode match on the code column. Its name is
                    ' upper-cased later in the reading loop.
                    TbSQL = "SELECT island_name as refname FROM IOTA where iota_ref=" & CTsql(ParRef) & " and code=" & CType(ParCode, String) & ""
                Case tipoAward.CCC
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT cont as refname FROM ccc where callarea=" & CTsql(ParRef) & ""
                Case tipoAward.URDA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT area as refname FROM urda where urda_code=" & CTsql(ParRef) & ""
                Case tipoAward.WAU
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT subdivision as refname FROM ukraine where obl_code=" & CTsql(ParRef) & ""
                Case tipoAward.IOSA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT ISLAND as refname FROM IOSA where IOSA_CODE=" & CTsql(ParRef) & ""
                Case tipoAward.LIGHTHOUSES
                    DBtoConnect = "LIGHTHOUSES"
                    TbSQL = "SELECT LIGHTHOUSE as refname FROM LH where L_CODE=" & CTsql(ParRef) & ""
                Case tipoAward.DLI
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM DLI where REFERENZA=" & CTsql(ParRef) & ""
                Case tipoAward.DCS
                    DBtoConnect = "EUROPE"
                    ' DCS, like DCIN, DAS and DAIN, selects town and prov so the loop can build
                    ' "name, town [ prov ]".
                    TbSQL = "SELECT name as refname,town,prov FROM DCS where REFER=" & CTsql(ParRef) & ""
                Case tipoAward.WASL
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT lake as refname FROM WASL where REFER=" & CTsql(ParRef) & ""
                Case tipoAward.DCIN
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname,town,prov FROM DCIN where REFER=" & CTsql(ParRef) & ""
                Case tipoAward.DFCF
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DFCF where REFDFCF=" & CTsql(ParRef) & ""
                Case tipoAward.DCE
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT castle as refname FROM DCE where REFDCE=" & CTsql(ParRef) & ""
                Case tipoAward.DIE
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DIE where REFDIE=" & CTsql(ParRef) & ""
                Case tipoAward.DIEI
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DIEI where REFDIEI=" & CTsql(ParRef) & ""
                Case tipoAward.BCA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM BCA where REFBCA=" & CTsql(ParRef) & ""
                Case tipoAward.DME
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DME where REFDME=" & CTsql(ParRef) & ""
                Case tipoAward.DIA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DIA where REFERENCE=" & CTsql(ParRef) & ""
                Case tipoAward.GIA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM GIA where REFERENCE=" & CTsql(ParRef) & ""
                Case tipoAward.DIFM
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM DIFM where REF=" & CTsql(ParRef) & ""
                Case tipoAward.USA_CA
                    DBtoConnect = "NORDAMERICA"
                    ' USA_CA is the only case that returns two values: the loop joins the distinct
                    ' code and the state as "code|state". Rows with an empty code are excluded,
                    ' and when the county appears under several codes, only the last row read
                    ' survives.
                    TbSQL = "SELECT distinct code,state as refname FROM usa where county=" & CTsql(ParRef) & " and code<>''"
                Case tipoAward.CISA
                    DBtoConnect = "NORDAMERICA"
                    TbSQL = "SELECT ISLAND_NAME as refname FROM CISA where CISA_REF=" & CTsql(ParRef) & ""
                Case tipoAward.USISL
                    DBtoConnect = "NORDAMERICA"
                    TbSQL = "SELECT ISLAND_NAME as refname FROM usisl where isl_ref=" & CTsql(ParRef) & ""
                Case tipoAward.CANADAWARD
                    DBtoConnect = "NORDAMERICA"
                    TbSQL = "SELECT provpfx as refname FROM canada where provincies=" & CTsql(ParRef) & ""
                Case tipoAward.CASHOTA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM cashota where REF=" & CTsql(ParRef) & ""
                Case tipoAward.GCOTA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM gcota where REF=" & CTsql(ParRef) & ""
                Case tipoAward.COTA_RUSSIA
                    DBtoConnect = "RUSSIA"
                    TbSQL = "SELECT name as refname FROM cota_russia where ref=" & CTsql(ParRef) & ""
                ' IFFA and WFF share one query against the WFF table, so both award types return
                ' the same name for the same reference.
                Case tipoAward.IFFA, tipoAward.WFF
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT name as refname FROM WFF where REF_WFF=" & CTsql(ParRef) & ""
                Case tipoAward.WALA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT TOWN as refname FROM NORWAY where WALA_REF=" & CTsql(ParRef) & ""
                    ' The zip filter is added only for a four-character ZipCode. With the default
                    ' empty string, the lookup uses WALA_REF alone, and if several towns share
                    ' that reference, the last town read is returned. The zip value is placed
                    ' inside a quoted literal with each single quote doubled.
                    If ZipCode.Length = 4 Then
                        TbSQL = TbSQL & " AND zip='" & ZipCode.Replace("'", "''") & "'"
                    End If
                Case tipoAward.WANCA
                    DBtoConnect = "EUROPE"
                    ' WANCA uses only characters two to five of ParRef, taken by Substring(1, 4).
                    ' For example, "N1234" gives "1234". A ParRef shorter than five characters
                    ' throws, which the Catch turns into an empty result. The quoted literal is
                    ' built here directly, with each single quote doubled, instead of through
                    ' CTsql.
                    TbSQL = "SELECT TOWN as refname FROM NORWAY where wanca_ref='" & ParRef.Substring(1, 4).Replace("'", "''") & "'"
                    If ZipCode.Length = 4 Then
                        TbSQL = TbSQL & " AND zip='" & ZipCode.Replace("'", "''") & "'"
                    End If
                Case tipoAward.HOLYLAND
                    DBtoConnect = "ASIA"
                    TbSQL = "SELECT DISTRICT as refname FROM HOLYLAND where AREA=" & CTsql(ParRef) & ""
                Case tipoAward.SCA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT KOMMUNE as refname FROM SWEDEN where SCA_REF=" & CTsql(ParRef) & ""
                Case tipoAward.DMI
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT COMUNE as refname FROM DMI where REF_DMI=" & CTsql(ParRef) & ""
                Case tipoAward.EURA
                    DBtoConnect = "europe"
                    TbSQL = "SELECT regname as refname FROM eura where eura=" & CTsql(ParRef) & ""
                Case tipoAward.WABP
                    DBtoConnect = "europe"
                    ' WABP keeps only characters two and three of ParRef, taken by Substring(1,
                    ' 2). For example, "B12" gives "12". A ParRef shorter than three characters
                    ' ends in the Catch with an empty result.
                    TbSQL = "SELECT REGNAME as refname FROM belgium where wabp='" & ParRef.Substring(1, 2).Replace("'", "''") & "'"
                Case tipoAward.RAAG
                    DBtoConnect = "europe"
                    ' RAAG runs exactly the same query as EURA against the eura table.
                    TbSQL = "SELECT regname as refname FROM eura where eura=" & CTsql(ParRef) & ""
                Case tipoAward.WLOTA
                    DBtoConnect = "LIGHTHOUSES"
                    TbSQL = "SELECT descrizione as refname FROM wlota where ref_wlota=" & CTsql(ParRef) & ""
                Case tipoAward.SCOTIA
                    DBtoConnect = "EUROPE"
                    ' SCOTIA reads the IOSA table like IOSA does, but keys on the SCOTIA column
                    ' instead of IOSA_CODE.
                    TbSQL = "SELECT ISLAND as refname FROM IOSA where SCOTIA=" & CTsql(ParRef) & ""
                Case tipoAward.SOTA
                    DBtoConnect = "CCC"
                    ' SOTA also selects points, which the loop shows after the name as "name  [
                    ' Points n ]".
                    TbSQL = "SELECT DESCRIZIONE as refname,points FROM SOTA where REF_SOTA=" & CTsql(ParRef) & ""
                Case tipoAward.JIA
                    DBtoConnect = "JAPAN"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM JIA where REF_JIA=" & CTsql(ParRef) & ""
                Case tipoAward.RRA
                    DBtoConnect = "RUSSIA"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM RRA where REF_RRA=" & CTsql(ParRef) & ""
                Case tipoAward.PIP_PORTUGAL
                    DBtoConnect = "MIA"
                    ' PIP_PORTUGAL and DIP share the PIPDIP table. The only difference is whether
                    ' the PIP or the DIP column is matched.
                    TbSQL = "SELECT DESCRIZIONE as refname FROM PIPDIP where PIP=" & CTsql(ParRef) & ""
                Case tipoAward.DIP
                    DBtoConnect = "MIA"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM PIPDIP where DIP=" & CTsql(ParRef) & ""
                Case tipoAward.DIFO
                    DBtoConnect = "MIA"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM DIFO where REF_DIFO=" & CTsql(ParRef) & ""
                Case tipoAward.SPIA
                    DBtoConnect = "MIA"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM SPIA where REF_SPIA=" & CTsql(ParRef) & ""
                Case tipoAward.ATDA
                    DBtoConnect = "ASIA"
                    TbSQL = "SELECT DISTRICT as refname FROM ATDA where DISTRICT=" & CTsql(ParRef) & ""
                Case tipoAward.ROMANIA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT NAME as refname FROM RO_AWD where REF_COUNTY=" & CTsql(ParRef) & ""
                Case tipoAward.IDCA
                    DBtoConnect = "DCI"
                    TbSQL = "SELECT DESCRIZIONE as refname FROM IDCA where IDCA=" & CTsql(ParRef) & ""
                Case tipoAward.DDI
                    DBtoConnect = "abbeys"
                    TbSQL = "SELECT DESCRIZIONE as refname,comune FROM DIOCESI where REF_DDI=" & CTsql(ParRef) & ""
                Case tipoAward.DAV
                    DBtoConnect = "italy"
                    TbSQL = "SELECT DESCRIZIONE as refname,prov FROM dav where ref_dav=" & CTsql(ParRef) & ""
                Case tipoAward.WVA
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM WVA where REF_WVA=" & CTsql(ParRef) & ""
                Case tipoAward.DAS
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT NAME as refname,town,prov FROM DAS where REF_DAS=" & CTsql(ParRef) & ""
                Case tipoAward.DAIN
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT NAME as refname,town,prov FROM DAIN where REF_DAIN=" & CTsql(ParRef) & ""
                Case tipoAward.PGA
                    DBtoConnect = "EUROPE"
                    ' Each poland row holds two names with two codes, so the reference is matched
                    ' against either pga1 or pga2. The loop later decides which of the two names
                    ' belongs to ParRef.
                    TbSQL = "SELECT g_name1 as ref1,g_name2 as ref2,pga1,pga2 FROM poland where pga1=" & CTsql(ParRef) & ""
                    TbSQL = TbSQL & " or pga2=" & CTsql(ParRef)
                Case tipoAward.GIOTA
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname FROM giota where reference=" & CTsql(ParRef) & ""
                Case tipoAward.DVGE
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT name as refname,provincia,regname FROM dvge where ref_vg=" & CTsql(ParRef) & ""
                Case tipoAward.WCA
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT name as refname,qth FROM WCA where wca=" & CTsql(ParRef) & ""
                Case tipoAward.OK_COUNTIES_AWARD
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT county as refname FROM CZECH where okcode=" & CTsql(ParRef) & ""
                Case tipoAward.SLOVENSKO
                    DBtoConnect = "EUROPE"
                    TbSQL = "SELECT DISTRICT as refname FROM SLOVAKIA where OMCODE=" & CTsql(ParRef) & ""
                Case tipoAward.COTA_9A
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM 9A_COTA where REF=" & CTsql(ParRef) & ""
                Case tipoAward.CCA_OK
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT QTH as refname FROM CCA_OK where REF=" & CTsql(ParRef) & ""
                Case tipoAward.SCA_OM
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM SCA_OM where REF=" & CTsql(ParRef) & ""
                Case tipoAward.S5_WCA
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM S5_WCA where REF=" & CTsql(ParRef) & ""
                Case tipoAward.ZWP
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM ZWP where REF=" & CTsql(ParRef) & ""
                Case tipoAward.RHO
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME_CASTLE as refname FROM RHO where REF=" & CTsql(ParRef) & ""
                Case tipoAward.COTA_YL
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM COTA_YL where REF=" & CTsql(ParRef) & ""
                Case tipoAward.DCFP
                    DBtoConnect = "CCC"
                    ' DCFP, DMHP and IDES all read CT_CU_CAST. They differ only in which column
                    ' must equal the reference.
                    TbSQL = "SELECT NAME as refname FROM CT_CU_CAST where DCFP=" & CTsql(ParRef) & ""
                Case tipoAward.DMHP
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM CT_CU_CAST where DMHP=" & CTsql(ParRef) & ""
                Case tipoAward.IDES
                    DBtoConnect = "CCC"
                    TbSQL = "SELECT NAME as refname FROM CT_CU_CAST where IDES=" & CTsql(ParRef) & ""
                Case tipoAward.ASC_AWARD
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT NAME as refname FROM asc_award where ref_asc=" & CTsql(ParRef) & ""
                Case tipoAward.IIA_NEW
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT descrizione as refname FROM IIA_new where codice_iia=" & CTsql(ParRef) & ""
                Case tipoAward.LDK
                    DBtoConnect = "MIA"
                    ' LDK references may arrive in square brackets. Both brackets are removed
                    ' before the match, so "[AB12]" is looked up as "AB12", and the quoted literal
                    ' again doubles single quotes.
                    Dim ChgStr As String = ParRef.Replace("[", "")
                    ChgStr = ChgStr.Replace("]", "")
                    TbSQL = "SELECT districtname as refname FROM LDK where ref_ldk='" & ChgStr.Replace("'", "''") & "'"
                Case tipoAward.DMF
                    DBtoConnect = "MIA"
                    TbSQL = "SELECT name_dmf as refname,qth_dmf,department FROM dmf where ref_dmf=" & CTsql(ParRef) & ""
                Case tipoAward.DPI
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT name_dpi as refname FROM dpi where ref_dpi=" & CTsql(ParRef) & ""
                Case tipoAward.WHSA
                    DBtoConnect = "ASIA"
                    TbSQL = "SELECT description as refname FROM whsa where ref_whsa=" & CTsql(ParRef) & ""
                Case tipoAward.WAIL
                    DBtoConnect = "LIGHTHOUSES"
                    ' WAIL reads the same LH table as LIGHTHOUSES but keys on the wail column
                    ' instead of L_CODE.
                    TbSQL = "SELECT LIGHTHOUSE as refname FROM LH where wail=" & CTsql(ParRef) & ""
                Case tipoAward.DIA_IT
                    DBtoConnect = "ITALY"
                    ' DIA_IT and DVR select qth and prov for the "name, qth [ prov ]" format.
                    ' These are different tables from the DIA case above, which keys on REFERENCE.
                    TbSQL = "SELECT denominazione as refname,qth,prov FROM dia where ref_dia=" & CTsql(ParRef) & ""
                Case tipoAward.DVR
                    DBtoConnect = "ITALY"
                    TbSQL = "SELECT denominazione as refname,qth,prov FROM dvr where ref_dvr=" & CTsql(ParRef) & ""
                Case tipoAward.DEE
                    DBtoConnect = "ASIA"
                    TbSQL = "SELECT ermita as refname,municipio,eaprov FROM dee where refdee=" & CTsql(ParRef) & ""
                Case tipoAward.EUCC
                    DBtoConnect = "MIA"
                    TbSQL = "SELECT DESCRIPTION AS REFNAME FROM EUCC WHERE REFERENCE=" & CTsql(ParRef) & ""
            End Select
            ' The reader is attempted only after the connection opens with ExecSqlOK. Otherwise
            ' the result stays empty and ObjConDBAward is not closed here.
            If OpenConnToDBAward(DBtoConnect) = ClassBBlogger.SqlState.ExecSqlOK Then
                ' If the reader can't be opened, the code skips the loop but still reaches the
                ' Close below, so a connection opened above is closed again.
                If OpenReaderOnDBAward(TbSQL, rs) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' Every row replaces the value set by the previous row, so the result reflects
                    ' only the last row read. With no rows, it keeps the empty string set at the
                    ' start.
                    While rs.Read()
                        ' This Select Case must list the same award types that selected extra
                        ' columns above. Otherwise the Case Else only reads refname, and the extra
                        ' columns go unused.
                        Select Case Ref
                            Case tipoAward.DAI
                                GetCustomerReferenceName = rs("refname") & ", " & rs("comune")
                            Case tipoAward.IOTA
                                GetCustomerReferenceName = rs("refname").ToString.ToUpper
                            Case tipoAward.USA_CA
                                ' For example, a row with code "X" and refname "Y" gives "X|Y".
                                ' Callers must split on the bar to separate the two parts.
                                GetCustomerReferenceName = rs("code") & "|" & rs("refname")
                            Case tipoAward.SOTA
                                GetCustomerReferenceName = rs("refname") & "  [ Points " & rs("points") & " ]"
                            Case tipoAward.DAV
                                GetCustomerReferenceName = rs("refname") & "  [ " & rs("prov") & " ]"
                            Case tipoAward.DAIN
                                GetCustomerReferenceName = rs("refname") & ", " & rs("town") & " [ " & rs("prov") & " ]"
                            Case tipoAward.DAS
                                GetCustomerReferenceName = rs("refname") & ", " & rs("town") & " [ " & rs("prov") & " ]"
                            Case tipoAward.DCS
                                GetCustomerReferenceName = rs("refname") & ", " & rs("town") & " [ " & rs("prov") & " ]"
                            Case tipoAward.DCIN
                                GetCustomerReferenceName = rs("refname") & ", " & rs("town") & " [ " & rs("prov") & " ]"
                            Case tipoAward.PGA
                                ' A name is taken only when it is non-empty and its own code
                                ' equals ParRef, checked first for the first pair. For example,
                                ' with ParRef "P2", pga1 "P1" and pga2 "P2", the result is ref2.
                                ' When neither pair qualifies, the row leaves the result as it
                                ' was. Both sides of each And are evaluated.
                                If NTV(rs("ref1"), "") <> "" And NTV(rs("pga1"), "") = ParRef Then
                                    GetCustomerReferenceName = rs("ref1")
                                ElseIf NTV(rs("ref2"), "") <> "" And NTV(rs("pga2"), "") = ParRef Then
                                    GetCustomerReferenceName = rs("ref2")
                                End If
                            Case tipoAward.DVGE
                                GetCustomerReferenceName = rs("refname") & ", " & rs("provincia") & " [ " & rs("regname") & " ]"
                            Case tipoAward.WCA
                                ' Null name or qth fields are passed through NTV with an
                                ' empty-string fallback and trimmed before the "name  [qth ]" form
                                ' is built.
                                GetCustomerReferenceName = NTV(rs("refname"), "").ToString.Trim & "  [" & NTV(rs("qth"), "").ToString.Trim & " ]"
                            Case tipoAward.DMF
                                GetCustomerReferenceName = NTV(rs("refname"), "").ToString.Trim
                                ' DMF builds its text in three steps: the trimmed name, then "  -
                                ' " with the trimmed qth and a space, then "  [" with the trimmed
                                ' department and " ]". For example, name "A", qth "B" and
                                ' department "C" give "A  - B   [C ]".
                                GetCustomerReferenceName = GetCustomerReferenceName & "  - " & NTV(rs("qth_dmf"), "").ToString.Trim & " "
                                GetCustomerReferenceName = GetCustomerReferenceName & "  [" & NTV(rs("department"), "").ToString.Trim & " ]"
                            Case tipoAward.DIA_IT
                                GetCustomerReferenceName = rs("refname") & ", " & rs("qth") & " [ " & rs("prov") & " ]"
                            Case tipoAward.DVR
                                GetCustomerReferenceName = rs("refname") & ", " & rs("qth") & " [ " & rs("prov") & " ]"
                            Case tipoAward.DEE
                                GetCustomerReferenceName = rs("refname") & ", " & rs("municipio") & " [ " & rs("eaprov") & " ]"
                            Case Else
                                ' Every other award type selected only the refname column, so its
                                ' value is the whole result.
                                GetCustomerReferenceName = rs("refname")
                        End Select

                    End While
                End If
                ' The connection is closed once the reading is done, and also when the reader
                ' failed to open. The reader itself is released only by the assignment below,
                ' which just drops the reference.
                ObjConDBAward.Close()
            End If
            rs = Nothing
        Catch ex As Exception
            ' The error is not reported anywhere. Callers get the same empty string as for an
            ' unknown reference, so they can't tell a failure from a missing name.
            GetCustomerReferenceName = "" 'errore
        End Try
        ' The final Trim removes leading and trailing whitespace from whichever branch produced
        ' the value, such as a stored name with trailing spaces. It only affects the ends, so
        ' inner double spaces like those in the SOTA or DMF formats stay.
        GetCustomerReferenceName = GetCustomerReferenceName.Trim
    End Function

#End Region

End Class
