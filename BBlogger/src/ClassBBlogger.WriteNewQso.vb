' Runs batch maintenance over the QSO log table, and inserts single new QSOs into it. Each batch
' routine loads rows with a query, walks them one by one and sends one UPDATE per changed row
' through ExecSqlOnDBLog, so rows already written stay written if a later row fails.
' SetAutoManagersGlobal and SetAutoCommentSWL report progress through UpdateLogChecking, pump the
' message loop between rows and end with a count of updated QSOs. WriteNewQso builds one INSERT
' covering every log column and runs CheckDuplicateQso before executing it. A new row's ID is read
' back for the eQSL/LoTW step, and a duplicate can instead update the sent QSL or the comment of
' the QSO in Qso.ID.
Imports System.Drawing.Imaging

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Set global Auto Local Qsls
    ''' </summary>
    Sub SetAutoManagersGlobal(ByVal ParQuery As String)
        Try
            ' ParQuery must return rows with callsign, datautc and id columns, because the loop
            ' reads all three by name.
            Dim Dt As DataTable = GetDataTableFromLog(ParQuery)
            Dim sqlupd As String = ""
            Dim itmp As Integer = 0
            Dim ManTrovato As String = ""
            Dim TotUpdate As Integer = 0
            ' The first call passes the total with progress 0, and each later call passes 0 with
            ' the running index, so a listener can set its range once and then only advance.
            RaiseEvent UpdateLogChecking(Dt.Rows.Count, 0)
            For Each Dr As DataRow In Dt.Rows
                itmp += 1
                RaiseEvent UpdateLogChecking(0, itmp)
                ' Lets the form repaint and handle input between rows; without it the UI would
                ' freeze until the whole table has been processed.
                Application.DoEvents()
                ' An empty result means no manager was found for that callsign and date, and the
                ' row is left untouched.
                ManTrovato = SearchAutoLocalManager(Dr!callsign, Dr!datautc)
                If ManTrovato <> "" Then
                    ' The manager text goes through CTsql, while the row id is appended as it
                    ' stands, so the id must render as a plain number.
                    sqlupd = "UPDATE mylog SET qsl_manager=" & CTsql(ManTrovato) & " WHERE ID=" & Dr!id
                    ExecSqlOnDBLog(sqlupd)
                    ' Counts rows written, not rows scanned: for example, 50 rows with managers
                    ' found for 12 report "Total QSO update : 12".
                    TotUpdate += 1
                End If
            Next
            Dt.Dispose()
            MsgBox(GetResource("StringFineProcesso") & vbCrLf & "Total QSO update : " & TotUpdate, MsgBoxStyle.Information)
        Catch ex As Exception
            ' Any exception, including one from a single row's update, stops the remaining rows;
            ' updates already executed are not rolled back.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Searches each selected QSO's comment for the first word that resolves to a callsign with a
    ''' distinct WPX prefix, and stores that word in callsign2.
    ''' </summary>
    Sub SetAutoCommentSWL(ParQuery As String)
        Try
            Dim Dt As DataTable = GetDataTableFromLog(ParQuery)
            Dim sqlupd As String = ""
            Dim itmp As Integer = 0
            Dim TrovatoQso As String = ""
            Dim TotUpdate As Integer = 0
            RaiseEvent UpdateLogChecking(Dt.Rows.Count, 0)

            For Each Dr As DataRow In Dt.Rows
                itmp += 1
                ' Reset for every row, so that a match from the previous row is never written to a
                ' row whose comment has none.
                TrovatoQso = ""
                RaiseEvent UpdateLogChecking(0, itmp)
                Application.DoEvents()
                ' Appending "" turns a DBNull comment into an empty string; the text is
                ' upper-cased and split on spaces with empty entries dropped, so "tnx qso ik2abc
                ' 599" gives TNX, QSO, IK2ABC and 599.
                Dim Boo_Stringhe() As String = (Dr!comment & "").ToString.ToUpper.Split({" "}, StringSplitOptions.RemoveEmptyEntries)
                For itmp2 As Int16 = 0 To Boo_Stringhe.Length - 1
                    ' Words of three characters or fewer are never tested, so in that example TNX,
                    ' QSO and 599 are skipped and only IK2ABC reaches the lookup.
                    If Boo_Stringhe(itmp2).Length > 3 Then
                        Dim MieInfo As InfoCallOm = GetOwnCallForDxccWpx(Boo_Stringhe(itmp2))
                        ' A word is accepted only when the lookup returns a non-empty HisCall and
                        ' a non-empty HisWPX that differs from HisCall.
                        If MieInfo.HisCall <> "" And MieInfo.HisWPX <> MieInfo.HisCall And MieInfo.HisWPX <> "" Then
                            ' Words containing a hyphen are rejected even when the lookup accepted
                            ' them, and the search moves on to the next word.
                            If Not Boo_Stringhe(itmp2).Contains("-") Then
                                TrovatoQso = Boo_Stringhe(itmp2)
                                ' Leaves only the word loop, so the first accepted word wins and
                                ' the outer loop continues with the next row.
                                Exit For
                            End If
                        End If
                    End If
                Next

                If TrovatoQso <> "" Then
                    ' Overwrites any existing callsign2 value; rows where no word qualified are
                    ' not touched.
                    sqlupd = "UPDATE mylog SET callsign2=" & CTsql(TrovatoQso) & " WHERE ID=" & Dr!id
                    ExecSqlOnDBLog(sqlupd)
                    TotUpdate += 1
                End If
            Next
            Dt.Dispose()
            MsgBox(GetResource("StringFineProcesso") & vbCrLf & "Total QSO update : " & TotUpdate, MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Normalises every stored DCE reference beginning with "DCE" through ClassAward.CheckExactDCE
    ''' and writes back each non-empty result; it shows no progress and no message.
    ''' </summary>
    Sub GlobalCheckDCE()
        Dim Sql As String
        ' The empty Catch below means a failure ends the pass silently, with rows updated before
        ' the failure keeping their new value.
        Try
            Sql = ""
            Sql = "select id,dce from mylog where left(dce,3)='DCE'"
            Dim AwardMng As New ClassAward
            Dim WrkDt As New DataTable
            Dim NewDce As String = ""
            WrkDt = SearchQsoInLog(Sql)
            For Each Dr As DataRow In WrkDt.Rows
                ' Columns are read as DCE and ID although the query selects dce and id; DataRow
                ' column lookup by name ignores case, so both resolve.
                NewDce = AwardMng.CheckExactDCE(Dr!DCE)
                ' An empty string from CheckExactDCE means the row keeps its stored reference.
                If NewDce <> "" Then
                    Sql = "update mylog set dce=" & CTsql(NewDce) & " where id=" & Dr!ID
                    ExecSqlOnDBLog(Sql)
                End If
            Next
            AwardMng = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Qso is passed ByRef so that the new or reset ID is written back to the caller's object; the
    ''' return value tells OK, duplicate or error.
    ''' </summary>
    Public Function WriteNewQso(ByRef Qso As QSOLOG,
                                ByVal ParCheckQsls As Boolean, ByVal ParCheckComment As Boolean, Optional SelNuovoQso As Boolean = False) As SqlState
        Dim Espressione As SqlState = SqlState.ExecSqlOK
        ' A Nothing or blank MyLocator is replaced with "" before it is quoted into the INSERT.
        If String.IsNullOrWhiteSpace(Qso.MyLocator) Then
            Qso.MyLocator = ""
        End If
        Try
            Dim SQLStr As String = String.Empty
            ' The column list and the VALUES list are matched purely by position, so any column
            ' added here needs its value added at the same place below, or every later value
            ' shifts into the wrong column.
            SQLStr = "INSERT INTO mylog ("
            SQLStr = SQLStr & "MYCALL,"
            SQLStr = SQLStr & "LOGNAME,"
            SQLStr = SQLStr & "CALLSIGN,"
            SQLStr = SQLStr & "CALLSIGN2,"
            SQLStr = SQLStr & "DATAUTC,"
            SQLStr = SQLStr & "DATAUTCOFF,"
            SQLStr = SQLStr & "MODO,"
            SQLStr = SQLStr & "BANDA,"
            SQLStr = SQLStr & "QTH,"
            SQLStr = SQLStr & "DXCC,"
            SQLStr = SQLStr & "CODEDXCC,"
            SQLStr = SQLStr & "WAC,"
            SQLStr = SQLStr & "WAZ,"
            SQLStr = SQLStr & "ITU,"
            SQLStr = SQLStr & "NAMEOM,"
            SQLStr = SQLStr & "WPX,"
            SQLStr = SQLStr & "ID_PFX,"
            SQLStr = SQLStr & "QSLs,"
            SQLStr = SQLStr & "QSLr,"
            SQLStr = SQLStr & "RSTr,"
            SQLStr = SQLStr & "RSTs,"
            SQLStr = SQLStr & "QSL_MANAGER,"
            SQLStr = SQLStr & "TIPO_LOG,"
            SQLStr = SQLStr & "COMMENT,"
            SQLStr = SQLStr & "LOCATOR,"

            SQLStr = SQLStr & "PROP,"
            SQLStr = SQLStr & "PWR,"
            SQLStr = SQLStr & "QRB,"
            SQLStr = SQLStr & "FREQ,"
            SQLStr = SQLStr & "SATNAME,"
            SQLStr = SQLStr & "SATMODE,"
            SQLStr = SQLStr & "IOTA_REF,"
            SQLStr = SQLStr & "IOTA_ISL,"
            SQLStr = SQLStr & "ISLAND_ID,"

            SQLStr = SQLStr & "DAI,"
            SQLStr = SQLStr & "DCI,"
            SQLStr = SQLStr & "DOK,"
            SQLStr = SQLStr & "IOCA,"
            SQLStr = SQLStr & "OBLAST,"
            SQLStr = SQLStr & "COUNTY,"
            SQLStr = SQLStr & "CORA,"
            SQLStr = SQLStr & "MIA,"
            SQLStr = SQLStr & "WAIP,"
            SQLStr = SQLStr & "H26,"
            SQLStr = SQLStr & "DDFM,"
            SQLStr = SQLStr & "DPF,"
            SQLStr = SQLStr & "IIA,"
            SQLStr = SQLStr & "RDA,"
            SQLStr = SQLStr & "WAJA,"
            SQLStr = SQLStr & "JCC,"
            SQLStr = SQLStr & "JCG,"
            SQLStr = SQLStr & "WAS,"
            SQLStr = SQLStr & "POLSKA,"
            SQLStr = SQLStr & "SP_POWIAT,"
            SQLStr = SQLStr & "C19D,"
            SQLStr = SQLStr & "TRA,"
            SQLStr = SQLStr & "WACE,"
            SQLStr = SQLStr & "WABRA,"
            SQLStr = SQLStr & "CCC,"
            SQLStr = SQLStr & "WAU,"
            SQLStr = SQLStr & "URDA,"
            SQLStr = SQLStr & "CDM,"
            SQLStr = SQLStr & "IOSA,"
            SQLStr = SQLStr & "LIGHTHOUSES,"
            SQLStr = SQLStr & "DLI,"
            SQLStr = SQLStr & "DCIN,"
            SQLStr = SQLStr & "DCS,"
            SQLStr = SQLStr & "TPEA,"
            SQLStr = SQLStr & "WASL,"
            SQLStr = SQLStr & "BCA,"
            SQLStr = SQLStr & "DCE,"
            SQLStr = SQLStr & "DIE,"
            SQLStr = SQLStr & "DME,"
            SQLStr = SQLStr & "DFCF,"
            SQLStr = SQLStr & "DIEI,"
            SQLStr = SQLStr & "DIA,"
            SQLStr = SQLStr & "GIA,"
            SQLStr = SQLStr & "DIFM,"
            SQLStr = SQLStr & "CANADAWARD,"

            SQLStr = SQLStr & "CISA,"
            SQLStr = SQLStr & "USISL,"
            SQLStr = SQLStr & "GCOTA,"
            SQLStr = SQLStr & "CASHOTA,"
            SQLStr = SQLStr & "COTA_RUSSIA,"
            SQLStr = SQLStr & "WFF,"
            SQLStr = SQLStr & "WALA,"
            SQLStr = SQLStr & "WANCA,"
            SQLStr = SQLStr & "HOLYLAND,"
            SQLStr = SQLStr & "WASA,"
            SQLStr = SQLStr & "SCA,"
            SQLStr = SQLStr & "IFFA,"
            SQLStr = SQLStr & "DMI,"
            SQLStr = SQLStr & "EURA,"
            SQLStr = SQLStr & "WAB_SQ,"
            SQLStr = SQLStr & "WABP,"

            SQLStr = SQLStr & "RAAG,"
            SQLStr = SQLStr & "CCA,"

            SQLStr = SQLStr & "WAHUC,"
            SQLStr = SQLStr & "WLOTA,"
            SQLStr = SQLStr & "SCOTIA,"
            SQLStr = SQLStr & "SOTA,"
            SQLStr = SQLStr & "JIA,"
            SQLStr = SQLStr & "RRA,"
            SQLStr = SQLStr & "PIP_PORTUGAL,"
            SQLStr = SQLStr & "DIP,"
            SQLStr = SQLStr & "DIFO,"
            SQLStr = SQLStr & "SPIA,"
            SQLStr = SQLStr & "ATDA,"
            SQLStr = SQLStr & "ROMANIA,"
            SQLStr = SQLStr & "DAV,"
            SQLStr = SQLStr & "WVA,"
            SQLStr = SQLStr & "DAS,"
            SQLStr = SQLStr & "DAIN,"
            SQLStr = SQLStr & "PGA,"
            SQLStr = SQLStr & "GIOTA,"
            SQLStr = SQLStr & "DVGE,"
            SQLStr = SQLStr & "WCA,"
            SQLStr = SQLStr & "OK_COUNTIES_AWARD,"
            SQLStr = SQLStr & "SLOVENSKO,"
            SQLStr = SQLStr & "COTA_9A,"
            SQLStr = SQLStr & "CCA_OK,"
            SQLStr = SQLStr & "SCA_OM,"
            SQLStr = SQLStr & "S5_WCA,"
            SQLStr = SQLStr & "ZWP,"
            SQLStr = SQLStr & "RHO,"
            SQLStr = SQLStr & "COTA_YL,"
            SQLStr = SQLStr & "DCFP,"
            SQLStr = SQLStr & "DMHP,"
            SQLStr = SQLStr & "IDES,"
            SQLStr = SQLStr & "ASC_AWARD,"
            SQLStr = SQLStr & "IIA_NEW,"
            SQLStr = SQLStr & "LDK,"
            SQLStr = SQLStr & "DMF,"
            SQLStr = SQLStr & "DPI,"
            SQLStr = SQLStr & "WHSA,"
            SQLStr = SQLStr & "WAIL,"
            SQLStr = SQLStr & "DIA_IT,"
            SQLStr = SQLStr & "DVR,"
            SQLStr = SQLStr & "DEE,"
            SQLStr = SQLStr & "EUCC,"

            SQLStr = SQLStr & "MYLOCATOR,"

            ' OPERATOR is the last column and the only one without a trailing comma; it pairs with
            ' Qso.Operatore, which closes the VALUES list.
            SQLStr = SQLStr & "OPERATOR"

            SQLStr = SQLStr & ") VALUES ("
            ' Text values go through CTsql, the two dates through DTsql, and CODEDXCC, WAZ, ITU
            ' and TIPO_LOG through CInt, so each lands in the form its column expects.
            SQLStr = SQLStr & CTsql(Qso.MYCALL) & ","
            SQLStr = SQLStr & CTsql(Qso.LOGNAME) & ","
            SQLStr = SQLStr & CTsql(Qso.CALLSIGN) & ","
            SQLStr = SQLStr & CTsql(Qso.CALLSIGN2) & ","

            SQLStr = SQLStr & DTsql(Qso.DATAUTC_ON) & ","
            SQLStr = SQLStr & DTsql(Qso.DATAUTC_OFF) & ","
            SQLStr = SQLStr & CTsql(Qso.MODO) & ","
            SQLStr = SQLStr & CTsql(Qso.BANDA) & ","
            SQLStr = SQLStr & CTsql(Qso.QTH) & ","
            SQLStr = SQLStr & CTsql(Qso.DXCC) & ","
            ' A value that CInt cannot convert throws here, which ends up as ExecSqlError before
            ' anything is written.
            SQLStr = SQLStr & CInt(Qso.CODEDXCC) & ","
            SQLStr = SQLStr & CTsql(Qso.WAC) & ","
            SQLStr = SQLStr & CInt(Qso.WAZ) & ","
            SQLStr = SQLStr & CInt(Qso.ITU) & ","
            ' Trim is called on this and several later fields, so any of them being Nothing throws
            ' and the method returns ExecSqlError without inserting.
            SQLStr = SQLStr & CTsql(Qso.NAMEOM.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.WPX.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.ID_PFX) & ","

            SQLStr = SQLStr & CTsql(Qso.QSLs.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.QSLr.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.RSTr.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.RSTs.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.QSL_MANAGER.Trim) & ","
            SQLStr = SQLStr & CInt(Qso.TIPO_LOG) & ","
            SQLStr = SQLStr & CTsql(Qso.COMMENT.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.LOCATOR.Trim) & ","
            ' PROPAGAZIONE feeds the PROP column; the names differ, but the positions match.
            SQLStr = SQLStr & CTsql(Qso.PROPAGAZIONE) & ","
            SQLStr = SQLStr & CTsql(Qso.PWR) & ","
            ' QRB is appended unquoted, so its string form must be a valid numeric literal for the
            ' database.
            SQLStr = SQLStr & Qso.QRB & ","
            SQLStr = SQLStr & CTsql(Qso.FREQ) & ","
            SQLStr = SQLStr & CTsql(Qso.SATNAME) & ","
            SQLStr = SQLStr & CTsql(Qso.SATMODE) & ","
            SQLStr = SQLStr & CTsql(Qso.IOTA_REF) & ","
            ' IOTA_GROUP is written to the IOTA_ISL column, and ISLAND_ID follows in its own
            ' column.
            SQLStr = SQLStr & CTsql(Qso.IOTA_GROUP.Trim) & ","
            SQLStr = SQLStr & CTsql(Qso.ISLAND_ID) & ","

            ' From here the award references in REF_AWD follow the same order as the award columns
            ' listed above, from DAI to EUCC.
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DAI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DCI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DOK) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IOCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.OBLAST) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.COUNTY) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CORA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.MIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAIP) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.H26) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DDFM) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DPF) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.RDA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAJA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.JCC) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.JCG) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAS) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.POLSKA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SP_POWIAT) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.C19D) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.TRA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WACE) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WABRA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CCC) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAU) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.URDA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CDM) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IOSA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.LIGHTHOUSES) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DLI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DCIN) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DCS) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.TPEA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WASL) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.BCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DCE) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIE) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DME) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DFCF) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIEI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.GIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIFM) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CANADAWARD) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CISA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.USISL) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.GCOTA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CASHOTA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.COTA_RUSSIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WFF) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WALA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WANCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.HOLYLAND) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WASA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IFFA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DMI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.EURA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAB_SQ) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WABP) & ","

            SQLStr = SQLStr & CTsql(Qso.REF_AWD.RAAG) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAHUC) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WLOTA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SCOTIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SOTA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.JIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.RRA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.PIP_PORTUGAL) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIP) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIFO) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SPIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.ATDA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.ROMANIA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DAV) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WVA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DAS) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DAIN) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.PGA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.GIOTA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DVGE) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.OK_COUNTIES_AWARD) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SLOVENSKO) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.COTA_9A) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.CCA_OK) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.SCA_OM) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.S5_WCA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.ZWP) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.RHO) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.COTA_YL) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DCFP) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DMHP) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IDES) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.ASC_AWARD) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.IIA_NEW) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.LDK) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DMF) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DPI) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WHSA) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.WAIL) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DIA_IT) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DVR) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.DEE) & ","
            SQLStr = SQLStr & CTsql(Qso.REF_AWD.EUCC) & ","

            SQLStr = SQLStr & CTsql(Qso.MyLocator) & ","

            SQLStr = SQLStr & CTsql(Qso.Operatore) & ")"
            ' The duplicate check runs only after the statement is fully built, and the INSERT is
            ' executed only when the check returns ExecSqlOK.
            Espressione = CheckDuplicateQso(Qso)
            If Espressione = SqlState.ExecSqlOK Then
                Espressione = ExecSqlOnDBLog(SQLStr)
                If Espressione = SqlState.ExecSqlOK Then
                    ' The new ID is read back right after the insert; only a positive ID triggers
                    ' Inserimento_EQSL_LOTW, so a failed read skips that step while still
                    ' returning OK.
                    Qso.ID = GetLastQsoID()
                    If Qso.ID > 0 Then
                        Inserimento_EQSL_LOTW(Qso)
                    End If
                Else
                    ' A failed insert clears the ID and returns at once, which also skips the
                    ' optional log refresh below.
                    Qso.ID = 0
                    Return Espressione
                End If
            ElseIf Espressione = SqlState.ExecSqlDuplicate Then
                ' For a duplicate nothing is inserted; the QSL-sent and comment updates target
                ' whatever Qso.ID holds after the duplicate check, and an ID of 0 updates nothing.
                ' The result stays ExecSqlDuplicate.
                If ParCheckQsls = True Or ParCheckComment = True Then
                    If ParCheckQsls = True Then
                        If Qso.ID > 0 Then
                            UpdateQslRSent(Qso.ID, Qso.QSLs)
                        End If
                    End If
                    If ParCheckComment = True Then
                        If Qso.ID > 0 Then
                            UpdateComment(Qso.ID, Qso.COMMENT)
                        End If
                    End If
                End If
            End If
            ' The refresh also runs for a duplicate or any other state returned by the check; its
            ' own Try keeps a refresh failure from changing the returned state.
            If SelNuovoQso = True Then
                Try
                    MyLogger.RefreshLogAfterInsert(Qso)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ' Any exception while building or executing maps to ExecSqlError, and Qso.ID keeps
            ' whatever value it had when the exception was thrown.
            Espressione = SqlState.ExecSqlError
        End Try
        Return Espressione
    End Function


End Class
