' Writes contacts to the mylog table and their confirmation state to the eqsl table by building
' SQL text and passing it to ExecSqlOnDBLog. WriteNewQsoFromAdif runs a duplicate check first. For
' a new contact it inserts the row, reads back its ID and then creates the linked confirmation
' row; for a duplicate it only refreshes the chosen confirmation or comment fields. UpdateQso
' rewrites an existing row in steps: main details, award reference columns, the eqsl row through
' Aggiornamento_EQSL_LOTW, then the station's own awards. Every step is keyed by the contact ID,
' and every method here turns an exception into ExecSqlError instead of throwing.
Imports System.Data.OleDb
Imports BBlogger.ModuleGlobal

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Imports one contact from an exchange file. It returns ExecSqlOK when the contact was new
    ''' and inserted, ExecSqlError when the insert failed, or ExecSqlDuplicate when the contact was
    ''' already logged, after any requested refresh. Any exception returns ExecSqlError.
    ''' </summary>
    Public Function WriteNewQsoFromAdif(ByVal Qso As QSOLOG, ByVal ParCheckQsls As Boolean, ByVal ParCheckQslr As Boolean, ByVal ParCheckComment As Boolean) As SqlState
        ' r carries the duplicate-check result and then the insert result, and it is the single
        ' value returned on the normal path.
        Dim r As SqlState = SqlState.ExecSqlOK
        Try
            Dim cmd As String = String.Empty
            ' The column list and the VALUES list below must keep the same order and count, so
            ' adding a column means adding its value at the matching position. This insert fills
            ' LOGNAME and TIPO_LOG, which UpdateInfoQso never rewrites, and only six award columns
            ' (DAI, DCI, IOCA, MIA, WAS, COUNTY) of the many that UpdateAwardQso sets.
            cmd = "INSERT INTO mylog ("
            cmd += "MYCALL,"
            cmd += "MYLOCATOR,"
            cmd += "LOGNAME,"

            cmd += "CALLSIGN,"
            cmd += "CALLSIGN2,"
            cmd += "DATAUTC,"
            cmd += "DATAUTCOFF,"
            cmd += "MODO,"
            cmd += "BANDA,"
            cmd += "QTH,"
            cmd += "DXCC,"
            cmd += "CODEDXCC,"
            cmd += "WAC,"
            cmd += "WAZ,"
            cmd += "ITU,"
            cmd += "NAMEOM,"
            cmd += "WPX,"
            cmd += "ID_PFX,"
            cmd += "QSLs,"
            cmd += "QSLr,"
            cmd += "RSTr,"
            cmd += "RSTs,"
            cmd += "QSL_MANAGER,"
            cmd += "TIPO_LOG,"
            cmd += "COMMENT,"
            cmd += "LOCATOR,"
            cmd += "PROP,"
            cmd += "PWR,"
            cmd += "QRB,"
            cmd += "FREQ,"
            cmd += "SATNAME,"
            cmd += "SATMODE,"
            cmd += "IOTA_REF,"
            cmd += "IOTA_ISL,"
            cmd += "ISLAND_ID,"
            cmd += "DAI,"
            cmd += "DCI,"
            cmd += "IOCA,"
            cmd += "MIA,"
            cmd += "WAS,"
            cmd += "COUNTY,"
            cmd += "OPERATOR"
            cmd += ") VALUES ("
            ' Text and date fields go through CTsql and DTsql, while CODEDXCC, WAZ, ITU, TIPO_LOG
            ' and QRB are written with CStr and so appear unquoted as numbers.
            cmd += CTsql(Qso.MYCALL) + ","
            cmd += CTsql(Qso.MyLocator) + ","
            cmd += CTsql(Qso.LOGNAME) + ","
            cmd += CTsql(Qso.CALLSIGN) + ","
            cmd += CTsql(Qso.CALLSIGN2) + ","
            cmd += DTsql(Qso.DATAUTC_ON) + ","
            cmd += DTsql(Qso.DATAUTC_OFF) + ","
            cmd += CTsql(Qso.MODO) + ","
            cmd += CTsql(Qso.BANDA) + ","
            cmd += CTsql(Qso.QTH) + ","
            cmd += CTsql(Qso.DXCC) + ","
            cmd += CStr(Qso.CODEDXCC) + ","
            cmd += CTsql(Qso.WAC) + ","
            cmd += CStr(Qso.WAZ) + ","
            cmd += CStr(Qso.ITU) + ","
            ' Several fields are trimmed before writing. Trim on a field that is Nothing throws,
            ' and the Catch turns that into ExecSqlError, so nothing is inserted.
            cmd += CTsql(Qso.NAMEOM.Trim) + ","
            cmd += CTsql(Qso.WPX.Trim) + ","
            cmd += CTsql(Qso.ID_PFX) + ","
            cmd += CTsql(Qso.QSLs.Trim) + ","
            cmd += CTsql(Qso.QSLr.Trim) + ","
            cmd += CTsql(Qso.RSTr.Trim) + ","
            cmd += CTsql(Qso.RSTs.Trim) + ","
            cmd += CTsql(Qso.QSL_MANAGER.Trim) + ","
            cmd += CStr(Qso.TIPO_LOG) + ","
            cmd += CTsql(Qso.COMMENT.Trim) + ","
            cmd += CTsql(Qso.LOCATOR.Trim) + ","
            cmd += CTsql(Qso.PROPAGAZIONE) + ","
            cmd += CTsql(Qso.PWR) + ","
            cmd += CStr(Qso.QRB) + ","
            cmd += CTsql(Qso.FREQ) + ","
            cmd += CTsql(Qso.SATNAME) + ","
            cmd += CTsql(Qso.SATMODE) + ","
            cmd += CTsql(Qso.IOTA_REF) + ","
            cmd += CTsql(Qso.IOTA_GROUP.Trim) + ","
            cmd += CTsql(Qso.ISLAND_ID) + ","
            cmd += CTsql(Qso.REF_AWD.DAI) + ","
            cmd += CTsql(Qso.REF_AWD.DCI) + ","
            cmd += CTsql(Qso.REF_AWD.IOCA) + ","
            cmd += CTsql(Qso.REF_AWD.MIA) + ","
            cmd += CTsql(Qso.REF_AWD.WAS) + ","
            cmd += CTsql(Qso.REF_AWD.COUNTY) + ","
            cmd += CTsql(Qso.Operatore) + ")"

            ' The insert text is built before this check but is sent only when the check reports
            ' ExecSqlOK. Any other state, such as ExecSqlError, skips both branches and is
            ' returned unchanged.
            r = CheckDuplicateQso(Qso)
            If r = SqlState.ExecSqlOK Then
                ' The result of the insert is kept in r and returned.
                r = ExecSqlOnDBLog(cmd)

                ' The confirmation row is linked only when the insert succeeded and the last
                ' inserted ID is positive.
                If r = SqlState.ExecSqlOK Then
                    ' The ID is read directly after the insert, before any other statement, and
                    ' stored back into Qso so that Inserimento_EQSL_LOTW can key the confirmation
                    ' row on it.
                    Qso.ID = GetLastQsoID()
                    If Qso.ID > 0 Then
                        Call Inserimento_EQSL_LOTW(Qso)
                    End If
                End If
            ElseIf r = SqlState.ExecSqlDuplicate Then
                ' questo caso in cui la QSO è già presente nel DataBase, forzo l'update delle conferme. 
                If ParCheckQsls Or ParCheckComment Or ParCheckQslr Then
                    ' The refresh uses whatever ID Qso holds at this point. With an ID of zero or
                    ' less, the duplicate is returned with nothing updated, even when flags were
                    ' set.
                    If Qso.ID > 0 Then
                        ' Each flag acts on its own. For example, ParCheckQsls True with the other
                        ' two False updates only the sent QSL state of the existing row. The
                        ' results of these calls are not checked, so r stays ExecSqlDuplicate
                        ' whatever they return.
                        If ParCheckQsls Then
                            Call UpdateQslRSent(Qso.ID, Qso.QSLs)
                        End If

                        If ParCheckComment Then
                            Call UpdateComment(Qso.ID, Qso.COMMENT)
                        End If
                        If ParCheckQslr Then
                            UpdateQslRx(Qso.ID, Qso.QSLr)
                        End If

                    End If
                End If
            End If
            Return r
        Catch ex As Exception
            ' Any exception ends here, including one from building the string above, so a caller
            ' cannot tell a build failure from a database failure.
            Return SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Runs the steps in this order: details, award references, confirmations, then the station's
    ''' own awards. The first failing result among details, award references and own awards is
    ''' returned.
    ''' </summary>
    Public Function UpdateQso(ByVal Qso As QSOLOG) As SqlState
        ' stato starts as ExecSqlUnknow, but it is replaced by the first step's result before it
        ' can be returned.
        Dim stato As SqlState = SqlState.ExecSqlUnknow

        Try

            ' The award update runs even when the detail update failed, and stato keeps the first
            ' failure. For example, details ExecSqlOK with awards ExecSqlError gives ExecSqlError,
            ' and details ExecSqlError with awards ExecSqlOK also gives ExecSqlError.
            stato = UpdateInfoQso(Qso)
            Dim statoAward As SqlState = UpdateAwardQso(Qso)
            If stato = SqlState.ExecSqlOK Then stato = statoAward

            ' Passing True for both ParLotw and ParEqsl selects the full-update branch when an
            ' eqsl row exists. The new-confirmation flag is given as a literal, so its result is
            ' discarded. The returned state is also ignored, so a failure here does not change
            ' stato. flagChiudiDB stays at its default of True.
            Call Aggiornamento_EQSL_LOTW(True, True, Qso.ID, Qso.eQsls, Qso.eQslr, Qso.LotwQsls, Qso.LotwQslr, False, Qso.ClubLogQslr, Qso.DateQSLs, Qso.DateQSLr)
            ' The own-award result is merged the same way, so it is returned only when both
            ' earlier counted steps gave ExecSqlOK.
            Dim statoMyAward As SqlState = UpdateQsoLogMyAward(Qso)
            If stato = SqlState.ExecSqlOK Then stato = statoMyAward

            Return stato
        Catch ex As Exception
            Return SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the detail columns of the row whose ID equals Qso.ID and returns the state from
    ''' ExecSqlOnDBLog. Unlike the insert, it trims no fields and leaves MYCALL, LOGNAME, TIPO_LOG
    ''' and all award columns untouched.
    ''' </summary>
    Private Function UpdateInfoQso(ByVal Qso As QSOLOG) As SqlState
        Dim Stato As SqlState = SqlState.ExecSqlUnknow
        Dim cmd As String = ""

        Try

            ' Every SET pair ends with a comma except the last one (OPERATOR), because the WHERE
            ' clause follows directly. A new column must go before it, or the comma must be moved.
            cmd = "UPDATE mylog SET "
            cmd += "CALLSIGN=" + CTsql(Qso.CALLSIGN) + ","
            cmd += "CALLSIGN2=" + CTsql(Qso.CALLSIGN2) + ","
            cmd += "DATAUTC=" + DTsql(Qso.DATAUTC_ON) + ","
            cmd += "DATAUTCOFF=" + DTsql(Qso.DATAUTC_OFF) + ","
            cmd += "MODO=" + CTsql(Qso.MODO) + ","
            cmd += "BANDA=" + CTsql(Qso.BANDA) + ","
            cmd += "QTH=" + CTsql(Qso.QTH) + ","
            cmd += "DXCC=" + CTsql(Qso.DXCC) + ","
            cmd += "CODEDXCC=" + CStr(Qso.CODEDXCC) + ","
            cmd += "WAC=" + CTsql(Qso.WAC) + ","
            cmd += "WAZ=" + CStr(Qso.WAZ) + ","
            cmd += "ITU=" + CStr(Qso.ITU) + ","
            cmd += "NAMEOM=" + CTsql(Qso.NAMEOM) + ","
            cmd += "WPX=" + CTsql(Qso.WPX) + ","
            cmd += "ID_PFX=" + CTsql(Qso.ID_PFX) + ","
            cmd += "QSLs=" + CTsql(Qso.QSLs) + ","
            cmd += "QSLr=" + CTsql(Qso.QSLr) + ","
            cmd += "RSTr=" + CTsql(Qso.RSTr) + ","
            cmd += "RSTs=" + CTsql(Qso.RSTs) + ","
            cmd += "QSL_MANAGER=" + CTsql(Qso.QSL_MANAGER) + ","
            cmd += "COMMENT=" + CTsql(Qso.COMMENT) + ","
            cmd += "LOCATOR=" + CTsql(Qso.LOCATOR) + ","
            cmd += "PROP=" + CTsql(Qso.PROPAGAZIONE) + ","
            cmd += "PWR=" + CTsql(Qso.PWR) + ","
            cmd += "QRB=" + CStr(Qso.QRB) + ","
            cmd += "FREQ=" + CTsql(Qso.FREQ) + ","
            cmd += "SATNAME=" + CTsql(Qso.SATNAME) + ","
            cmd += "SATMODE=" + CTsql(Qso.SATMODE) + ","
            cmd += "IOTA_REF=" + CTsql(Qso.IOTA_REF) + ","
            cmd += "IOTA_ISL=" + CTsql(Qso.IOTA_GROUP) + ","
            cmd += "ISLAND_ID=" + CTsql(Qso.ISLAND_ID) + ","
            cmd += "MYLOCATOR=" + CTsql(Qso.MyLocator) + ","
            cmd += "OPERATOR=" + CTsql(Qso.Operatore)
            ' Qso.ID must already hold the stored row's ID, and the update is limited to that
            ' single row.
            cmd += " WHERE ID=" + CStr(Qso.ID)

            Stato = ExecSqlOnDBLog(cmd)

            Return Stato
        Catch ex As Exception
            Return SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Writes every award reference column from Qso.REF_AWD onto the row with ID Qso.ID in one
    ''' UPDATE and returns the state from ExecSqlOnDBLog. Each listed column is overwritten with
    ''' what Qso holds, so REF_AWD must be complete before the call.
    ''' </summary>
    Private Function UpdateAwardQso(ByVal Qso As QSOLOG) As SqlState
        Dim Stato As SqlState = SqlState.ExecSqlUnknow
        Dim cmd As String = ""

        Try

            cmd = "UPDATE mylog SET "
            cmd += "DAI=" + CTsql(Qso.REF_AWD.DAI) + ","
            cmd += "DCI=" + CTsql(Qso.REF_AWD.DCI) + ","
            cmd += "DOK=" + CTsql(Qso.REF_AWD.DOK) + ","
            cmd += "IOCA=" + CTsql(Qso.REF_AWD.IOCA) + ","
            cmd += "OBLAST=" + CTsql(Qso.REF_AWD.OBLAST) + ","
            cmd += "COUNTY=" + CTsql(Qso.REF_AWD.COUNTY) + ","
            cmd += "CORA=" + CTsql(Qso.REF_AWD.CORA) + ","
            cmd += "H26=" + CTsql(Qso.REF_AWD.H26) + ","
            cmd += "DDFM=" + CTsql(Qso.REF_AWD.DDFM) + ","
            cmd += "DPF=" + CTsql(Qso.REF_AWD.DPF) + ","
            cmd += "IIA=" + CTsql(Qso.REF_AWD.IIA) + ","
            cmd += "RDA=" + CTsql(Qso.REF_AWD.RDA) + ","
            cmd += "WAJA=" + CTsql(Qso.REF_AWD.WAJA) + ","
            cmd += "JCC=" + CTsql(Qso.REF_AWD.JCC) + ","
            cmd += "JCG=" + CTsql(Qso.REF_AWD.JCG) + ","
            cmd += "WAS=" + CTsql(Qso.REF_AWD.WAS) + ","
            cmd += "POLSKA=" + CTsql(Qso.REF_AWD.POLSKA) + ","
            cmd += "SP_POWIAT=" + CTsql(Qso.REF_AWD.SP_POWIAT) + ","
            cmd += "C19D=" + CTsql(Qso.REF_AWD.C19D) + ","
            cmd += "TRA=" + CTsql(Qso.REF_AWD.TRA) + ","
            cmd += "WACE=" + CTsql(Qso.REF_AWD.WACE) + ","
            cmd += "WABRA=" + CTsql(Qso.REF_AWD.WABRA) + ","
            cmd += "CCC=" + CTsql(Qso.REF_AWD.CCC) + ","
            cmd += "WAIP=" + CTsql(Qso.REF_AWD.WAIP) + ","
            cmd += "MIA=" + CTsql(Qso.REF_AWD.MIA) + ","
            cmd += "WAU=" + CTsql(Qso.REF_AWD.WAU) + ","
            cmd += "URDA=" + CTsql(Qso.REF_AWD.URDA) + ","
            cmd += "CDM=" + CTsql(Qso.REF_AWD.CDM) + ","
            cmd += "IOSA=" + CTsql(Qso.REF_AWD.IOSA) + ","
            cmd += "LIGHTHOUSES=" + CTsql(Qso.REF_AWD.LIGHTHOUSES) + ","
            cmd += "DLI=" + CTsql(Qso.REF_AWD.DLI) + ","
            cmd += "DCIN=" + CTsql(Qso.REF_AWD.DCIN) + ","
            cmd += "DCS=" + CTsql(Qso.REF_AWD.DCS) + ","
            cmd += "TPEA=" + CTsql(Qso.REF_AWD.TPEA) + ","
            cmd += "WASL=" + CTsql(Qso.REF_AWD.WASL) + ","
            cmd += "BCA=" + CTsql(Qso.REF_AWD.BCA) + ","
            cmd += "DCE=" + CTsql(Qso.REF_AWD.DCE) + ","
            cmd += "DIE=" + CTsql(Qso.REF_AWD.DIE) + ","
            cmd += "DME=" + CTsql(Qso.REF_AWD.DME) + ","
            cmd += "DFCF=" + CTsql(Qso.REF_AWD.DFCF) + ","
            cmd += "DIEI=" + CTsql(Qso.REF_AWD.DIEI) + ","
            cmd += "DIA=" + CTsql(Qso.REF_AWD.DIA) + ","
            cmd += "GIA=" + CTsql(Qso.REF_AWD.GIA) + ","
            cmd += "DIFM=" + CTsql(Qso.REF_AWD.DIFM) + ","
            cmd += "CANADAWARD=" + CTsql(Qso.REF_AWD.CANADAWARD) + ","
            cmd += "CISA=" + CTsql(Qso.REF_AWD.CISA) + ","
            cmd += "USISL=" + CTsql(Qso.REF_AWD.USISL) + ","
            cmd += "GCOTA=" + CTsql(Qso.REF_AWD.GCOTA) + ","
            cmd += "CASHOTA=" + CTsql(Qso.REF_AWD.CASHOTA) + ","
            cmd += "COTA_RUSSIA=" + CTsql(Qso.REF_AWD.COTA_RUSSIA) + ","
            cmd += "WFF=" + CTsql(Qso.REF_AWD.WFF) + ","
            cmd += "WALA=" + CTsql(Qso.REF_AWD.WALA) + ","

            cmd += "WANCA=" + CTsql(Qso.REF_AWD.WANCA) + ","
            cmd += "HOLYLAND=" + CTsql(Qso.REF_AWD.HOLYLAND) + ","
            cmd += "WASA=" + CTsql(Qso.REF_AWD.WASA) + ","
            cmd += "SCA=" + CTsql(Qso.REF_AWD.SCA) + ","
            cmd += "IFFA=" + CTsql(Qso.REF_AWD.IFFA) + ","

            cmd += "DMI=" + CTsql(Qso.REF_AWD.DMI) + ","
            cmd += "EURA=" + CTsql(Qso.REF_AWD.EURA) + ","
            cmd += "WAB_SQ=" + CTsql(Qso.REF_AWD.WAB_SQ) + ","
            cmd += "WABP=" + CTsql(Qso.REF_AWD.WABP) + ","
            cmd += "RAAG=" + CTsql(Qso.REF_AWD.RAAG) + ","
            cmd += "CCA=" + CTsql(Qso.REF_AWD.CCA) + ","
            cmd += "WAHUC=" + CTsql(Qso.REF_AWD.WAHUC) + ","
            cmd += "WLOTA=" + CTsql(Qso.REF_AWD.WLOTA) + ","
            cmd += "SCOTIA=" + CTsql(Qso.REF_AWD.SCOTIA) + ","
            cmd += "SOTA=" + CTsql(Qso.REF_AWD.SOTA) + ","
            cmd += "JIA=" + CTsql(Qso.REF_AWD.JIA) + ","

            cmd += "RRA=" + CTsql(Qso.REF_AWD.RRA) + ","
            cmd += "PIP_PORTUGAL=" + CTsql(Qso.REF_AWD.PIP_PORTUGAL) + ","
            cmd += "DIP=" + CTsql(Qso.REF_AWD.DIP) + ","
            cmd += "DIFO=" + CTsql(Qso.REF_AWD.DIFO) + ","
            cmd += "SPIA=" + CTsql(Qso.REF_AWD.SPIA) + ","
            cmd += "ATDA=" + CTsql(Qso.REF_AWD.ATDA) + ","
            cmd += "ROMANIA=" + CTsql(Qso.REF_AWD.ROMANIA) + ","
            cmd += "DAV=" + CTsql(Qso.REF_AWD.DAV) + ","
            cmd += "WVA=" + CTsql(Qso.REF_AWD.WVA) + ","
            cmd += "DAS=" + CTsql(Qso.REF_AWD.DAS) + ","
            cmd += "DAIN=" + CTsql(Qso.REF_AWD.DAIN) + ","
            cmd += "PGA=" + CTsql(Qso.REF_AWD.PGA) + ","
            cmd += "GIOTA=" + CTsql(Qso.REF_AWD.GIOTA) + ","

            cmd += "DVGE=" + CTsql(Qso.REF_AWD.DVGE) + ","
            cmd += "WCA=" + CTsql(Qso.REF_AWD.WCA) + ","
            cmd += "OK_COUNTIES_AWARD=" + CTsql(Qso.REF_AWD.OK_COUNTIES_AWARD) + ","
            cmd += "SLOVENSKO=" + CTsql(Qso.REF_AWD.SLOVENSKO) + ","
            cmd += "COTA_9A=" + CTsql(Qso.REF_AWD.COTA_9A) + ","
            cmd += "CCA_OK=" + CTsql(Qso.REF_AWD.CCA_OK) + ","
            cmd += "SCA_OM=" + CTsql(Qso.REF_AWD.SCA_OM) + ","
            cmd += "S5_WCA=" + CTsql(Qso.REF_AWD.S5_WCA) + ","
            cmd += "ZWP=" + CTsql(Qso.REF_AWD.ZWP) + ","
            cmd += "RHO=" + CTsql(Qso.REF_AWD.RHO) + ","
            cmd += "COTA_YL=" + CTsql(Qso.REF_AWD.COTA_YL) + ","
            cmd += "DCFP=" + CTsql(Qso.REF_AWD.DCFP) + ","
            cmd += "DMHP=" + CTsql(Qso.REF_AWD.DMHP) + ","
            cmd += "IDES=" + CTsql(Qso.REF_AWD.IDES) + ","
            cmd += "ASC_AWARD=" + CTsql(Qso.REF_AWD.ASC_AWARD) + ","
            cmd += "IIA_NEW=" + CTsql(Qso.REF_AWD.IIA_NEW) + ","
            cmd += "LDK=" + CTsql(Qso.REF_AWD.LDK) + ","
            cmd += "DMF=" + CTsql(Qso.REF_AWD.DMF) + ","
            cmd += "DPI=" + CTsql(Qso.REF_AWD.DPI) + ","
            cmd += "WHSA=" + CTsql(Qso.REF_AWD.WHSA) + ","
            cmd += "WAIL=" + CTsql(Qso.REF_AWD.WAIL) + ","
            cmd += "DIA_IT=" + CTsql(Qso.REF_AWD.DIA_IT) + ","
            cmd += "DVR=" + CTsql(Qso.REF_AWD.DVR) + ","
            cmd += "DEE=" + CTsql(Qso.REF_AWD.DEE) + ","
            ' EUCC is the last pair and carries no comma, since the WHERE clause is appended right
            ' after it.
            cmd += "EUCC=" + CTsql(Qso.REF_AWD.EUCC)
            cmd += " WHERE ID=" + CStr(Qso.ID)

            Stato = ExecSqlOnDBLog(cmd)

            Return Stato
        Catch ex As Exception
            Return SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Creates or updates the eqsl row linked to a contact through eid = ParId and returns the
    ''' write state. If the initial read does not return ExecSqlOK, nothing is written and
    ''' ExecSqlUnknow is returned. IsNewConfirm is only ever set to True here and never cleared, so
    ''' it keeps any True value it came in with.
    ''' </summary>
    Public Function Aggiornamento_EQSL_LOTW(ByVal ParLotw As Boolean, ByVal ParEqsl As Boolean, ByVal ParId As Integer, ByVal ParEqslS As String, ByVal ParEqslR As String, ByVal ParLotwS As String, ByVal ParLotwR As String, ByRef IsNewConfirm As Boolean, ByVal ParClubLogR As String, Optional ByVal ParDateQsls As Date = #1/1/1900#, Optional ByVal ParDateQslr As Date = #1/1/1900#, Optional ByVal flagChiudiDB As Boolean = True) As SqlState
        Dim Stato As SqlState = SqlState.ExecSqlUnknow
        Try
            Dim cmd As String = ""
            Dim cmd2 As String = ""           ' uso per verificare che sia già presente l'ID
            Dim rLog As OleDbDataReader = Nothing

            ' eQsl, Lotw, Qsl
            Dim vParEqslR As String = String.Empty
            Dim vParLotwR As String = String.Empty

            ' This read decides between updating an existing confirmation row and inserting a new
            ' one. idc is selected but never read below.
            cmd2 = "SELECT idc,eqslr,lotwqslr FROM eqsl WHERE eid=" + ParId.ToString

            If OpenReaderOnDataBase(cmd2, rLog) = SqlState.ExecSqlOK Then
                cmd2 = ""
                If rLog.HasRows = True Then
                    ' If several rows share the same eid, the loop leaves the values of the last
                    ' row read.
                    Do While rLog.Read
                        vParEqslR = NTV(rLog("eqslr"), "")
                        vParLotwR = NTV(rLog("lotwqslr"), "")

                    Loop
                    ' Full update, taken only when both ParEqsl and ParLotw are True. The eQSL
                    ' fields and both dates are always written. LoTW sent, LoTW received and Club
                    ' Log values are written only when not empty, so an empty string keeps the
                    ' stored value.
                    If ParEqsl = True And ParLotw <> False Then
                        cmd = "UPDATE eqsl SET "
                        cmd += "eqsls='" + Replace(ParEqslS, "'", "''") + "',"
                        cmd += "eqslr='" + Replace(ParEqslR, "'", "''") + "',"
                        If ParLotwS <> "" Then
                            cmd += "lotwqsls='" + Replace(ParLotwS, "'", "''") + "',"
                        End If
                        If ParLotwR <> "" Then
                            cmd += "lotwqslr='" + Replace(ParLotwR, "'", "''") + "',"
                        End If
                        If ParClubLogR <> "" Then
                            cmd += "ClubLogQslr='" + Replace(ParClubLogR, "'", "''") + "',"
                        End If

                        ' Unlike the insert path, dates are always written here, including the
                        ' 1/1/1900 default.
                        cmd += "dateqsls=" + DTsql(ParDateQsls) + ","
                        cmd += "dateqslr=" + DTsql(ParDateQslr) + ","
                        ' The dateqslr pair always leaves a trailing comma, which is removed here
                        ' before the WHERE clause is added.
                        If cmd.EndsWith(",") Then
                            cmd = cmd.Substring(0, cmd.Length - 1)
                        End If
                        cmd += " where eid = " + ParId.ToString
                    ElseIf ParEqsl = True And ParLotw = False Then
                        If vParEqslR <> "Y" Then  '4.1.28
                            IsNewConfirm = True   ' nov. 4.2.4
                            cmd = "UPDATE eqsl SET "
                            cmd += "eqslr='" + Replace(ParEqslR, "'", "''") + "'"
                            If ParClubLogR <> "" Then
                                cmd += ",ClubLogQslr='" + Replace(ParClubLogR, "'", "''") + "'"
                            End If
                            cmd += " where eid = " + ParId.ToString
                        End If
                    ElseIf ParEqsl = False Then
                        ' LoTW-only update, which works the same way on lotwqslr. With both flags
                        ' False, no branch matches and cmd stays empty.
                        If ParLotw = True Then  '4.1.28
                            If vParLotwR <> "Y" Then
                                IsNewConfirm = True  ' nov. 4.2.4
                                cmd = "UPDATE eqsl SET "
                                cmd += "lotwqslr='" + Replace(ParLotwR, "'", "''") + "'"
                                cmd += " where eid = " + ParId.ToString
                            End If
                        End If
                    End If
                Else    ' Non ci sono eqsl per quella qso
                    ' No row exists for this contact yet, so one is inserted with all four status
                    ' strings. ClubLogQslr is not part of this insert.
                    IsNewConfirm = True     ' nov. 4.2.4
                    cmd = "INSERT INTO eqsl ("
                    cmd += "eid,"
                    cmd += "eqsls,"
                    cmd += "eqslr,"
                    cmd += "lotwqsls,"
                    cmd += "lotwqslr,"
                    cmd += "dateqsls,"
                    cmd += "dateqslr"
                    cmd += ") values ("
                    cmd += ParId.ToString + ","
                    cmd += "'" + Replace(ParEqslS, "'", "''") + "',"
                    cmd += "'" + Replace(ParEqslR, "'", "''") + "',"
                    cmd += "'" + Replace(ParLotwS, "'", "''") + "',"
                    cmd += "'" + Replace(ParLotwR, "'", "''") + "',"

                    ' A date whose year is 1948 or earlier, such as the 1/1/1900 default, is
                    ' written as NULL. For example, a default ParDateQsls with a ParDateQslr in a
                    ' later year writes NULL for the first and a date for the second.
                    If ParDateQsls.Year > 1948 Then
                        cmd += DTsql(ParDateQsls) + ","
                    Else
                        cmd += "NULL,"
                    End If
                    If ParDateQslr.Year > 1948 Then
                        cmd += DTsql(ParDateQslr)
                    Else
                        cmd += "NULL"
                    End If
                    cmd += ")"

                End If
                ' With flagChiudiDB True, CloseDBLog runs after the reader has been consumed and
                ' before the write command is sent.
                If flagChiudiDB = True Then
                    CloseDBLog()
                End If
                ' An empty cmd means the chosen branch had nothing to write, and that counts as
                ' success.
                If cmd <> "" Then
                    Stato = ExecSqlOnDBLog(cmd)
                Else
                    Stato = SqlState.ExecSqlOK
                End If
            End If
        Catch ex As Exception
            ' Stato is returned after the Try block, so the success path and the exception path
            ' share one exit.
            Stato = SqlState.ExecSqlError
        End Try
        Return Stato
    End Function

End Class
