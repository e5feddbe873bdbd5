' Answers questions about the award reference databases over OleDb: how many distinct references
' an award has, single lookups such as a Norway or BCA reference, and tables or lists for display.
' Each public method opens a named award database with OpenConnToDBAward and reads through
' OpenReaderOnDBAward or FillNewDatSet on the shared ObjConDBAward connection. The connection must
' be opened before a reader or fill is used, and it is closed once the result has been collected.
' Exceptions are caught inside each method, so callers get an empty string, 0, an empty list, or
' an empty or Nothing table instead of an error.
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ClassAward

    ''' <summary>
    ''' Returns the WALA_REF of a NORWAY row whose WANCA_REF starts with arg. It returns an empty
    ''' string when nothing matches, when the database cannot be opened, or when any exception is
    ''' raised.
    ''' </summary>
    Public Function Get_NorwayCounty(ByVal arg As String) As String
        Dim Retvalue As String = ""
        Try
            Dim ObjReadRowsAward As OleDbDataReader = Nothing
            Dim fromwhere As String = ""
            ' Only the first character of WANCA_REF is compared, so arg is matched against a
            ' single leading character. TOP 1 limits the result to one row, and with no ORDER BY
            ' the database picks which matching row that is.
            fromwhere = "SELECT TOP 1 WALA_REF" &
                        " FROM NORWAY" &
                        " where left(WANCA_REF,1)=" & CTsql(arg) & ""
            ' The reader is only read when both the connection call and the reader call report
            ' ExecSqlOK; otherwise Retvalue keeps its empty default.
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(fromwhere, ObjReadRowsAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReadRowsAward.HasRows Then
                        While ObjReadRowsAward.Read()
                            ' Appending "" turns a null field into an empty string before CStr.
                            ' Because of TOP 1 this loop body runs at most once.
                            Retvalue = CStr(ObjReadRowsAward("WALA_REF") & "")
                        End While
                    End If
                End If
                ObjReadRowsAward = Nothing
                ' Close is only reached inside the branch where the connection was opened
                ' successfully.
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return Retvalue
    End Function

    ''' <summary>
    ''' Counts the distinct non-empty reference values for one award. The Select Case picks the
    ''' award database name and a query, and the shared tail after it runs the query and counts the
    ''' rows. The result is 0 when the database or reader cannot be opened or when an exception is
    ''' raised.
    ''' </summary>
    Public Function GetRecordCountAward(ByVal REFobj As tipoAward) As Integer
        ' Assigning to the function name sets the return value, so the count starts at 0 and is
        ' incremented in place. That 0 is what comes back after any failure.
        GetRecordCountAward = 0
        Try
            Dim ParAwardName As String = String.Empty
            Dim fromwhere As String = ""
            Dim ObjReadRowsAward As OleDbDataReader = Nothing
            ' Every Case sets both ParAwardName and fromwhere. An award value not listed here
            ' leaves both empty, and they are still passed on to OpenConnToDBAward and
            ' OpenReaderOnDBAward.
            Select Case REFobj
                Case tipoAward.BCA
                    ' ParAwardName selects which award database is opened, not a table. One
                    ' database such as EUROPE serves many awards, so a new award needs its own
                    ' database name, table and column set here.
                    ParAwardName = "EUROPE"
                    ' DISTINCT makes each reference count once however many rows repeat it. The
                    ' alias N is not used by the counting loop, which reads column 0 by position.
                    fromwhere = "SELECT DISTINCT refbca AS N" &
                        " FROM BCA"

                Case tipoAward.C19D
                    ParAwardName = "SUDAMERICA"
                    fromwhere = "SELECT DISTINCT subdivision AS N" &
                        " FROM URUGUAY"

                Case tipoAward.CANADAWARD
                    ParAwardName = "NORDAMERICA"
                    fromwhere = "SELECT DISTINCT provincies AS N" &
                            " FROM canada"

                Case tipoAward.CASHOTA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct REF AS N" &
                                " from CASHOTA"

                Case tipoAward.CCC
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct callarea AS N" &
                            " FROM CCC"

                Case tipoAward.CDM
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT COUNTRY AS N" &
                            " FROM CDM"

                Case tipoAward.CISA
                    ParAwardName = "NORDAMERICA"
                    fromwhere = "SELECT DISTINCT cisa_ref AS N" &
                                " FROM CISA"

                Case tipoAward.CORA
                    ParAwardName = "RUSSIA"
                    fromwhere = "SELECT DISTINCT cora_code AS N" &
                            " from cora"

                Case tipoAward.COTA_RUSSIA
                    ParAwardName = "RUSSIA"
                    fromwhere = "SELECT distinct REF AS N" &
                    " FROM COTA_RUSSIA"

                Case tipoAward.USA_CA
                    ParAwardName = "NORDAMERICA"
                    ' Rows with an empty code are dropped. A null code also fails the <> test in
                    ' SQL, so those rows are dropped as well.
                    fromwhere = "SELECT distinct County AS N" &
                    " FROM usa where code <>''"

                Case tipoAward.DAI
                    ParAwardName = "ABBEYS"
                    fromwhere = "SELECT DISTINCT id_dai AS N" &
                                " FROM TABELLAABBAZIE"

                Case tipoAward.DCE
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refdce AS N" &
                                " FROM DCE"

                Case tipoAward.DCI
                    ParAwardName = "DCI"
                    fromwhere = "SELECT DISTINCT ref AS N" &
                                " FROM DCI"

                Case tipoAward.DCIN
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refer AS N" &
                                " FROM DCIN"

                Case tipoAward.DCS
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refer AS N" &
                                " FROM DCS"

                Case tipoAward.DDFM
                    ParAwardName = "EUROPE"
                    ' Only rows with code 227 or 214 take part, so a department appearing only
                    ' under other codes is not counted.
                    fromwhere = "SELECT distinct department AS N" &
                    " FROM FRANCIA" &
                    " WHERE code=227 or code=214"

                Case tipoAward.DFCF
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT refdfcf AS N" &
                                " FROM DFCF"

                Case tipoAward.DIA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT Reference AS N" &
                                " FROM DIA"

                Case tipoAward.DIE
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refdie AS N" &
                                " FROM DIE"

                Case tipoAward.DIEI
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refdiei AS N" &
                            " FROM DIEI"

                Case tipoAward.DIFM
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT ref AS N" &
                                " FROM DIFM"

                Case tipoAward.DLI
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT DISTINCT referenza AS N" &
                                " FROM DLI"

                Case tipoAward.DME
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refdme AS N" &
                                " FROM DME"

                Case tipoAward.DOK
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT codice AS N" &
                                " FROM DOK"

                Case tipoAward.DPF
                    ' DPF uses the same FRANCIA table and code filter as DDFM but counts distinct
                    ' region values instead of departments.
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct region AS N" &
                    " FROM FRANCIA" &
                    " WHERE code=227 or code=214"

                Case tipoAward.GCOTA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct REF AS N" &
                    " FROM GCOTA"

                Case tipoAward.GIA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT Reference AS N" &
                                " FROM GIA"

                Case tipoAward.H26
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT codice AS N" &
                                " FROM h26"

                Case tipoAward.IIA
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT DISTINCT CODICE AS N" &
                                " FROM iia"

                Case tipoAward.IOCA
                    ParAwardName = "MIA"
                    ' IOCA counts awd values from the same mia table as the MIA case, restricted
                    ' to rows with code 497.
                    fromwhere = "SELECT DISTINCT awd AS N" &
                                " FROM mia" &
                                " where code=497"

                Case tipoAward.IOSA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT iosa_code AS N" &
                                " FROM IOSA"

                Case tipoAward.SCOTIA
                    ParAwardName = "EUROPE"
                    ' SCOTIA reads a different column of the same IOSA table that the IOSA case
                    ' counts.
                    fromwhere = "SELECT DISTINCT SCOTIA AS N" &
                                " FROM IOSA"

                Case tipoAward.IOTA
                    ParAwardName = "IOTA"
                    fromwhere = "SELECT DISTINCT iota_ref AS N" &
                                " FROM IOTA"

                Case tipoAward.JCC
                    ParAwardName = "JAPAN"
                    fromwhere = "SELECT DISTINCT jcc_code AS N" &
                                " FROM JCC"

                Case tipoAward.JCG
                    ParAwardName = "JAPAN"
                    fromwhere = "SELECT DISTINCT jcg_code AS N" &
                                " FROM JCG"

                Case tipoAward.LIGHTHOUSES
                    ParAwardName = "LIGHTHOUSES"
                    fromwhere = "SELECT distinct LIGHTHOUSE AS N" &
                                " FROM LH"

                Case tipoAward.MIA
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct awd AS N" &
                                " FROM mia"

                Case tipoAward.RUSSIA
                    ParAwardName = "RUSSIA"
                    ' RUSSIA and RDA both read the rda table in the RUSSIA database but count
                    ' different columns, obl_code versus rda_code.
                    fromwhere = "SELECT DISTINCT obl_code AS N" &
                                " FROM rda"

                Case tipoAward.POLSKA
                    ParAwardName = "EUROPE"
                    ' POLAND serves POLSKA, SPPA and PGA, each counting its own column (codew,
                    ' powiat, pga1).
                    fromwhere = "SELECT DISTINCT codew AS N" &
                                " FROM POLAND"

                Case tipoAward.RDA
                    ParAwardName = "RUSSIA"
                    fromwhere = "SELECT DISTINCT rda_code AS N" &
                                " FROM RDA"

                Case tipoAward.SPPA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT DISTINCT powiat AS N" &
                                " FROM POLAND"

                Case tipoAward.TPEA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct provcod AS N" &
                                " FROM SPAIN"

                Case tipoAward.TRA
                    ParAwardName = "SUDAMERICA"
                    fromwhere = "SELECT distinct subdivision AS N" &
                                " FROM ARGENTINA"

                Case tipoAward.URDA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct urda_code AS N" &
                                " FROM URDA"

                Case tipoAward.USISL
                    ParAwardName = "NORDAMERICA"
                    fromwhere = "SELECT distinct isl_ref AS N" &
                                " FROM USISL"

                Case tipoAward.WABRA
                    ParAwardName = "SUDAMERICA"
                    fromwhere = "SELECT distinct subdivision AS N" &
                                " FROM BRAZIL"

                Case tipoAward.WACE
                    ParAwardName = "SUDAMERICA"
                    fromwhere = "SELECT distinct subdivision AS N" &
                                " FROM CHILE"

                Case tipoAward.WAIP
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT DISTINCT province AS N" &
                                " FROM italycap"

                Case tipoAward.WAJA
                    ParAwardName = "JAPAN"
                    fromwhere = "SELECT DISTINCT prefecture AS N" &
                                " FROM WAJA"

                Case tipoAward.WAS
                    ParAwardName = "NORDAMERICA"
                    ' WAS and USA_CA share the usa table in the NORDAMERICA database. WAS has no
                    ' filter on code, while USA_CA drops rows with an empty code.
                    fromwhere = "SELECT distinct WAS AS N" &
                                " FROM USA"

                Case tipoAward.WASL
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct refer AS N" &
                                " FROM WASL"

                Case tipoAward.WAU
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct SUBDIVISION AS N" &
                                " FROM UKRAINE"


                Case tipoAward.WFF
                    ParAwardName = "CCC"
                    ' The IS NULL test is needed because LOC <> '*' is not true for a null LOC.
                    ' With both conditions, only rows whose LOC is exactly '*' are left out.
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                    " FROM WFF" &
                    " where (LOC <> '*' or LOC is null)"

                Case tipoAward.WALA
                    ParAwardName = "EUROPE"
                    ' len(WALA_REF) > 1 drops references of zero or one character, so a
                    ' one-character WALA_REF is not counted.
                    fromwhere = "SELECT distinct WALA_REF AS N" &
                                " FROM NORWAY" &
                                " where len(WALA_REF) >1"

                Case tipoAward.WANCA
                    ParAwardName = "EUROPE"
                    ' WANCA_REF in the same NORWAY table is the column whose first character
                    ' Get_NorwayCounty matches on.
                    fromwhere = "SELECT distinct WANCA_REF AS N" &
                    " FROM NORWAY"

                Case tipoAward.HOLYLAND
                    ParAwardName = "ASIA"
                    fromwhere = "SELECT distinct AREA AS N" &
                                " FROM HOLYLAND"

                Case tipoAward.WASA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct WASA_REF AS N" &
                                " FROM SWEDEN"

                Case tipoAward.SCA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct SCA_REF AS N" &
                                " FROM SWEDEN"

                Case tipoAward.DMI
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT DISTINCT REF_DMI AS N" &
                                " FROM DMI"

                Case tipoAward.EURA
                    ParAwardName = "europe"
                    fromwhere = "SELECT distinct eura AS N" &
                                " FROM eura"

                Case tipoAward.WABP
                    ParAwardName = "europe"
                    fromwhere = "SELECT distinct wabp AS N" &
                                " FROM belgium"

                Case tipoAward.RAAG
                    ParAwardName = "europe"
                    fromwhere = "SELECT distinct RAAGAWARD AS N" &
                                " FROM greece"

                Case tipoAward.CCA
                    ParAwardName = "europe"
                    fromwhere = "SELECT distinct COUNTY AS N" &
                    " FROM CCA"

                Case tipoAward.WAHUC
                    ParAwardName = "europe"
                    fromwhere = "SELECT distinct HA_COUNTY AS N" &
                                " FROM HUNGARY"

                Case tipoAward.WLOTA
                    ParAwardName = "LIGHTHOUSES"
                    fromwhere = "SELECT distinct REF_WLOTA AS N" &
                                " FROM WLOTA"

                Case tipoAward.SOTA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_SOTA AS N" &
                    " FROM SOTA"

                Case tipoAward.JIA
                    ParAwardName = "JAPAN"
                    fromwhere = "SELECT distinct REF_JIA AS N" &
                    " FROM JIA"

                Case tipoAward.RRA
                    ParAwardName = "RUSSIA"
                    fromwhere = "SELECT distinct REF_RRA AS N" &
                    " FROM RRA"

                Case tipoAward.PIP_PORTUGAL
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct PIP AS N" &
                    " FROM PIPDIP"

                Case tipoAward.DIP
                    ParAwardName = "MIA"
                    ' PIP_PORTUGAL and DIP read the same PIPDIP table, each counting its own
                    ' column.
                    fromwhere = "SELECT distinct DIP AS N" &
                    " FROM PIPDIP"

                Case tipoAward.DIFO
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct REF_DIFO AS N" &
                    " FROM DIFO"

                Case tipoAward.SPIA
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct REF_SPIA AS N" &
                    " FROM SPIA"

                Case tipoAward.ATDA
                    ParAwardName = "ASIA"
                    fromwhere = "SELECT distinct DISTRICT AS N" &
                    " FROM ATDA"

                Case tipoAward.ROMANIA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct REF_COUNTY AS N" &
                    " FROM RO_AWD"

                Case tipoAward.IDCA
                    ParAwardName = "DCI"
                    fromwhere = "SELECT distinct IDCA AS N" &
                    " FROM IDCA"

                Case tipoAward.DDI
                    ParAwardName = "abbeys"
                    fromwhere = "SELECT distinct ref_ddi as N" &
                    " FROM diocesi"

                Case tipoAward.DAV
                    ParAwardName = "italy"
                    fromwhere = "SELECT distinct ref_dav as N" &
                    " FROM dav"

                Case tipoAward.DAI_VFOA
                    ParAwardName = "ABBEYS"
                    ' DAI_VFOA counts the VFOA column of the TABELLAABBAZIE table that DAI counts
                    ' by id_dai.
                    fromwhere = "SELECT distinct VFOA as N" &
                    " FROM TABELLAABBAZIE"

                Case tipoAward.WVA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WVA as N" &
                                " FROM WVA"

                Case tipoAward.DAS
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct REF_DAS as N" &
                                " FROM DAS"

                Case tipoAward.DAIN
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct REF_DAIN as N" &
                                " FROM DAIN"

                Case tipoAward.PGA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct pga1 as N" &
                                " FROM poland"

                Case tipoAward.GIOTA
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct reference as N" &
                                " FROM giota"

                Case tipoAward.DVGE
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct ref_vg as N" &
                                " FROM dvge"

                Case tipoAward.WCA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct wca as N" &
                                " FROM wca"

                Case tipoAward.OK_COUNTIES_AWARD
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct okcode as N" &
                          " FROM CZECH"

                Case tipoAward.SLOVENSKO
                    ParAwardName = "EUROPE"
                    fromwhere = "SELECT distinct OMCODE as N" &
                                " FROM SLOVAKIA"


                Case tipoAward.COTA_9A
                    ParAwardName = "CCC"
                    ' These one-line queries, from COTA_9A to IDES, alias the column refname
                    ' instead of N. The count is unaffected because the loop reads
                    ' ObjReadRowsAward(0) by position.
                    fromwhere = "SELECT distinct REF as refname FROM 9A_COTA"

                Case tipoAward.CCA_OK
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM CCA_OK"

                Case tipoAward.SCA_OM
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM SCA_OM"

                Case tipoAward.S5_WCA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM S5_WCA"

                Case tipoAward.ZWP
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM ZWP"

                Case tipoAward.RHO
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM RHO"

                Case tipoAward.COTA_YL
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF as refname FROM COTA_YL"

                Case tipoAward.DCFP
                    ParAwardName = "CCC"
                    ' CT_CU_CAST serves DCFP, DMHP and IDES. Each of these counts only rows with a
                    ' non-empty value in its own column.
                    fromwhere = "SELECT distinct DCFP as refname FROM CT_CU_CAST WHERE DCFP<>''"

                Case tipoAward.DMHP
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct DMHP as refname FROM CT_CU_CAST WHERE DMHP<>''"

                Case tipoAward.IDES
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct IDES as refname FROM CT_CU_CAST WHERE IDES<>''"

                Case tipoAward.IFFA
                    ParAwardName = "CCC"
                    ' The WFF-based cases count a subset of REF_WFF by prefix, and the length
                    ' passed to left matches the literal's length. For example,
                    ' left(ref_wff,3)='IFF' keeps a reference starting with IFF, and
                    ' left(ref_wff,4)='YOFF' keeps one starting with YOFF.
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,3)='IFF'"

                Case tipoAward.FFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,3)='FFF'"

                Case tipoAward.YOFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='YOFF'"

                Case tipoAward.DLFF
                    ParAwardName = "CCC"
                    ' DLFF also requires code=230, so a DLFF reference is counted only if at least
                    ' one of its rows has that code.
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='DLFF' and code=230"

                Case tipoAward.GFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,3)='GFF'"

                Case tipoAward.LZFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='LZFF'"

                Case tipoAward.RFFA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,3)='RFF'"

                Case tipoAward.MFF
                    ParAwardName = "CCC"
                    ' The literal for MFF is 'ERFF', so this case counts REF_WFF values starting
                    ' with ERFF.
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='ERFF'"

                Case tipoAward.URFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='URFF'"

                Case tipoAward.UNFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='UNFF'"

                Case tipoAward.EAFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='EAFF'"

                Case tipoAward.LYFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='LYFF'"

                Case tipoAward.DPRN
                    ParAwardName = "CCC"
                    ' The literal for DPRN is 'CTFF', so this case counts REF_WFF values starting
                    ' with CTFF.
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='CTFF'"

                Case tipoAward.SPFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='SPFF'"

                Case tipoAward.HAFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='HAFF'"

                Case tipoAward.GMFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='GMFF'"

                Case tipoAward.SVFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='SVFF'"

                Case tipoAward.ONFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='ONFF'"

                Case tipoAward.EWFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='EWFF'"

                Case tipoAward._9AFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='9AFF'"

                Case tipoAward.EIFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='EIFF'"

                Case tipoAward.SMFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='SMFF'"

                Case tipoAward.OEFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='OEFF'"

                Case tipoAward.Z3FF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='Z3FF'"

                Case tipoAward.E7WFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='E7FF'"

                Case tipoAward.EXFFA
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='EXFF'"

                Case tipoAward.OHFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,4)='OHFF'"

                Case tipoAward.KFF
                    ParAwardName = "CCC"
                    fromwhere = "SELECT distinct REF_WFF AS N" &
                                " FROM WFF" &
                                " where left(ref_wff,3)='KFF'"

                Case tipoAward.ASC_AWARD
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT distinct ref_asc AS N" &
                    " FROM asc_award"

                Case tipoAward.IIA_NEW
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT distinct codice_iia AS N" &
                    " FROM iia_new"

                Case tipoAward.LDK
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct REF_LDK AS N" &
                                " FROM LDK"

                Case tipoAward.DMF
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct REF_DMF AS N" &
                                " FROM DMF"

                Case tipoAward.DPI
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT distinct REF_DPI AS N" &
                                " FROM DPI"

                Case tipoAward.WHSA
                    ParAwardName = "ASIA"
                    fromwhere = "SELECT distinct REF_WHSA AS N" &
                                " FROM WHSA"

                Case tipoAward.WAIL
                    ParAwardName = "LIGHTHOUSES"
                    ' WAIL keeps only values of three or more characters from LH, the same table
                    ' the LIGHTHOUSES case reads.
                    fromwhere = "select DISTINCT WAIL as N" &
                                " from LH" &
                                " where len(WAIl) >2"

                Case tipoAward.DIA_IT
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT distinct REF_DIA AS N" &
                                " FROM DIA"

                Case tipoAward.DVR
                    ParAwardName = "ITALY"
                    fromwhere = "SELECT distinct REF_DVR AS N" &
                                " FROM DVR"

                Case tipoAward.DEE
                    ParAwardName = "ASIA"
                    fromwhere = "SELECT distinct REFDEE AS N" &
                                " FROM DEE"

                Case tipoAward.EUCC
                    ParAwardName = "MIA"
                    fromwhere = "SELECT distinct REFERENCE AS N" &
                                " FROM EUCC"

                Case tipoAward.SIA
                    ParAwardName = "ITALY"
                    ' trim is applied before DISTINCT, so values that differ only by surrounding
                    ' spaces count once. For example, 'AG01' and 'AG01 ' together give a count of
                    ' 1.
                    fromwhere = "SELECT distinct trim(ex_iia) as ref" &
                                " FROM iia_new " &
                                "WHERE "
                    ' The parenthesised OR list is appended after the WHERE of the previous line.
                    ' It keeps only ex_iia values whose first two characters are one of the eight
                    ' listed codes, evaluated as one condition.
                    fromwhere = fromwhere & "(" &
                                "left(ex_iia,2)='AG' or " &
                                "left(ex_iia,2)='CT' or " &
                                "left(ex_iia,2)='ME' or " &
                                "left(ex_iia,2)='PA' or " &
                                "left(ex_iia,2)='RG' or " &
                                "left(ex_iia,2)='SC' or " &
                                "left(ex_iia,2)='SR' or " &
                                "left(ex_iia,2)='TP')"

            End Select
            ' The shared tail opens the database chosen above and runs the chosen query. Counting
            ' happens only when both calls report ExecSqlOK.
            If OpenConnToDBAward(ParAwardName) = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(fromwhere, ObjReadRowsAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReadRowsAward.HasRows Then
                        While ObjReadRowsAward.Read()
                            ' A row is counted only when NTV returns a non-empty string for its
                            ' first column. For example, three distinct rows where NTV yields ""
                            ' for one give a count of 2, so the result is the number of distinct
                            ' non-empty references.
                            If NTV(ObjReadRowsAward(0), "") <> "" Then
                                GetRecordCountAward += 1
                            End If
                        End While
                    End If
                End If
                ObjReadRowsAward = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        ' This Close after the Try also runs when an exception left the Try early, so the
        ' connection is closed on that path too.
        ObjConDBAward.Close()
    End Function

    ''' <summary>
    ''' Sets ObjDataTable to the first table produced by running ParSql on the shared ObjConDBAward
    ''' connection. Callers open that connection before the call and close it afterwards.
    ''' </summary>
    Private Sub FillNewDatSet(ByVal ParSql As String, ByRef ObjDataTable As DataTable)
        Try
            ' creare un nuovo dataset
            Dim objDataSetAward As New DataSet
            ' ... e riempirlo
            Using objDataAdapter As New OleDbDataAdapter(ParSql, ObjConDBAward)
                ' Fill leaves an already open connection open, which is why callers do the closing
                ' themselves after this call.
                objDataAdapter.Fill(objDataSetAward)
            End Using
            ' da questo prendere tabella (s) e colonne
            ObjDataTable = objDataSetAward.Tables(0)

        Catch ex As Exception
            ' Because the parameter is ByRef, a failed fill replaces the caller's table with
            ' Nothing. The GetDataTable methods then return Nothing rather than an empty table.
            ObjDataTable = Nothing
        End Try
        ' un saluto all'ObjConDBA va doppo chiamare 'sta funzione
    End Sub

    ''' <summary>
    ''' Returns distinct subdivision and LOCATOR pairs from ARGENTINA as columns PROVINCIES and WWL,
    ''' sorted by subdivision. It returns an empty table when the connection cannot be opened and
    ''' Nothing when the fill fails.
    ''' </summary>
    Public Function GetDataTableARGENTINA(ByVal Parcode As Short) As DataTable
        Dim ObjDataTableAward As New DataTable()
        Try
            If OpenConnToDBAward("SUDAMERICA") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim fromwhere = "SELECT distinct subdivision as PROVINCIES,"
                fromwhere = fromwhere & "LOCATOR as WWL FROM ARGENTINA"
                ' A Parcode of 0 or below lists all rows, while a positive value adds a filter.
                ' For example, 5 gives "... FROM ARGENTINA where code=5 ORDER BY subdivision ASC".
                ' The WHERE must be appended before ORDER BY for the SQL to be valid.
                If Parcode > 0 Then
                    fromwhere = fromwhere & " where code=" & Parcode
                End If
                fromwhere = fromwhere & " ORDER BY subdivision ASC"
                FillNewDatSet(fromwhere, ObjDataTableAward)
                ' FillNewDatSet leaves the connection open, so it is closed here after the table
                ' has been taken.
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ObjDataTableAward
    End Function

    ''' <summary>
    ''' Reads the AUSTRIA rows whose ZIP equals ParCap from the MIA database and returns one string
    ''' per row. The list is empty when nothing matches, the database cannot be opened, or an
    ''' exception occurs.
    ''' </summary>
    Public Function GetAUSTRIA_EUCC(ByVal ParCap As Integer) As ArrayList
        Dim ArrayList As New ArrayList
        Try
            If OpenConnToDBAward("MIA") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' ParCap is an Integer, so it is placed in the SQL as a number without quotes.
                Dim fromwhere = "SELECT * FROM AUSTRIA WHERE ZIP=" & ParCap
                Dim ObjReadRowsAward As OleDbDataReader = Nothing
                If OpenReaderOnDBAward(fromwhere, ObjReadRowsAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If ObjReadRowsAward.HasRows Then
                        While ObjReadRowsAward.Read()
                            ' Each string joins the trimmed eucc, eucc_name and eura fields with
                            ' "|". For example, fields 'A ', ' B' and 'C' become "A|B|C", and
                            ' callers split on "|" to get them back.
                            ArrayList.Add(ObjReadRowsAward("eucc").ToString.Trim & "|" & ObjReadRowsAward("eucc_name").ToString.Trim & "|" & ObjReadRowsAward("eura").ToString.Trim)
                        End While
                    End If
                End If
                ObjReadRowsAward = Nothing
                ObjConDBAward.Close()
            End If
        Catch ex As Exception

        End Try
        Return ArrayList
    End Function

    ''' <summary>
    ''' Returns distinct code pairs with their eucc_name description from the austria table. IsEUCC
    ''' decides which code comes first and is sorted on.
    ''' </summary>
    Public Function GetDataTableEURA_Austria(ByVal IsEUCC As Boolean) As DataTable
        Dim ObjDataTableAward As New DataTable()
        Try
            If OpenConnToDBAward("mia") = ClassBBlogger.SqlState.ExecSqlOK Then
                Dim fromwhere = ""
                ' True gives columns EUCC, EURA, Description sorted by eucc; False gives EURA,
                ' EUCC, Description sorted by eura. The rows are the same either way, and only the
                ' column order and sort change.
                If IsEUCC Then
                    fromwhere = "SELECT DISTINCT EUCC,EURA,eucc_name as Description"
                    fromwhere = fromwhere & " FROM austria ORDER BY eucc asc"
                Else
                    fromwhere = "SELECT DISTINCT EURA,EUCC,eucc_name as Description"
                    fromwhere = fromwhere & " FROM austria ORDER BY eura asc"
                End If
                FillNewDatSet(fromwhere, ObjDataTableAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        ' The result is an empty table when the connection could not be opened and Nothing when
        ' FillNewDatSet failed.
        Return ObjDataTableAward
    End Function


    ''' <summary>
    ''' Looks up eura in the belgium table for the wabp code taken from ParProvince, using
    ''' GetResultFromEURA with the EUROPE database. It returns an empty string on any exception.
    ''' </summary>
    Public Function GetBelgioEURA(ByVal ParProvince As String) As String
        Dim RetStr As String = ""
        Try
            Dim fromwhere = "SELECT distinct eura" &
                        " FROM belgium"
            ' Substring(1, 2) takes the second and third characters, so "X23" gives "23". A
            ' ParProvince shorter than three characters, or Nothing, raises an exception that is
            ' caught, and the method returns "".
            fromwhere = fromwhere & " where wabp=" & CTsql(ParProvince.Substring(1, 2))
            RetStr = GetResultFromEURA(fromwhere, "EUROPE")
        Catch ex As Exception
        End Try
        Return RetStr
    End Function

    ''' <summary>
    ''' Returns the refbca value from the bca table for the row whose wca equals WCAref, or an empty
    ''' string when there is no match or a failure.
    ''' </summary>
    Public Function GetReference_BCA_FROM_WCA(ByVal WCAref As String) As String
        Dim RetStr As String = String.Empty
        Try
            Dim ObjReadRowsAward As OleDbDataReader = Nothing
            Dim fromwhere As String = String.Empty
            ' Each single quote in WCAref is doubled so the value stays inside the quoted SQL
            ' literal. For example, O'X is written as 'O''X'.
            fromwhere = "SELECT refbca as ref FROM bca where wca='" & Replace(WCAref, "'", "''") & "'"
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                If OpenReaderOnDBAward(fromwhere, ObjReadRowsAward) = ClassBBlogger.SqlState.ExecSqlOK Then
                    ' No HasRows check is needed here because Read returns False at once on an
                    ' empty result. When several rows match, the last one read is kept.
                    While ObjReadRowsAward.Read()
                        RetStr = CStr(ObjReadRowsAward("ref") & "")
                    End While
                End If
                ' The connection is closed only inside the branch where it was opened.
                ObjConDBAward.Close()
            End If
            ObjReadRowsAward = Nothing
        Catch ex As Exception
        End Try
        Return RetStr
    End Function

    ''' <summary>
    ''' Returns the bca reference list for display, with reference, name, QTH and WCA, sorted by
    ''' reference.
    ''' </summary>
    Public Function GetDataTableBCA() As DataTable
        Dim ObjDataTableAward As New DataTable()
        Try
            If OpenConnToDBAward("EUROPE") = ClassBBlogger.SqlState.ExecSqlOK Then
                ' The alias [BCA Reference] needs brackets because it contains a space. The
                ' aliases become the DataTable's column names.
                Dim fromwhere = "SELECT DISTINCT refbca as [BCA Reference],name as Description,QTH,WCA"
                fromwhere = fromwhere & " FROM bca ORDER BY refbca asc"
                FillNewDatSet(fromwhere, ObjDataTableAward)
                ObjConDBAward.Close()
            End If
        Catch ex As Exception
        End Try
        ' The result is an empty table when the connection could not be opened and Nothing when
        ' the fill failed.
        Return ObjDataTableAward
    End Function

End Class
