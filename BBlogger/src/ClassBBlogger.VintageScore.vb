' Handles a digital-mode QSO from start to finish. It fills the geographic fields from the DXCC
' lookup, skips duplicates, writes the contact and then sends it to each online log enabled in
' VistaLogOM, optionally adding a vintage-country row and a score update. The vintage methods keep
' dxcc_vintage rows keyed by the log QSO id. They probe for an existing row to choose between
' update and insert, and ask the user through a dialog when a prefix maps to several historic
' countries. The score methods count distinct callsigns per mode group and geographic relation,
' weighting each count into points. Each method wraps its work in a Try whose Catch is empty, so
' any failure silently leaves fields or tables as they were.
Imports System.Security.Cryptography

Partial Public Class ClassBBlogger

#Region "LOG DIGIMODO"
    ''' <summary>
    ''' Nothing is done for a QSO with an empty callsign. Otherwise the entity data is taken from
    ''' the first element returned by GetDXCC_Info for that callsign at the QSO start time.
    ''' </summary>
    Public Sub SaveDigiQso(ByVal DigitalQso As QSOLOG)
        Try
            If DigitalQso.CALLSIGN <> "" Then
                Dim ObjAward As New ClassAward
                Dim Dxcc As ClassDXCC.DXCC = ObjDxcc.GetDXCC_Info(DigitalQso.CALLSIGN, DigitalQso.DATAUTC_ON)(0)
                ' Kept so that QTH and NAMEOM can be refilled from it after the award lookup below
                ' if that lookup leaves them blank.
                Dim ObjOriginal As QSOLOG = DigitalQso
                ' If(x, "") keeps the text fields non-Nothing when the lookup has no value, so
                ' later comparisons with "" and Length checks work.
                DigitalQso.WAC = If(Dxcc.CONT, "")
                DigitalQso.DXCC = If(Dxcc.COUNTRY, "")
                ' Appending "" turns a missing zone into an empty string, which Val reads as 0.
                DigitalQso.WAZ = CShort(Val(Dxcc.CQ_ZONE & ""))
                DigitalQso.ITU = CShort(Val(Dxcc.ITU_ZONE & ""))
                DigitalQso.WPX = If(Dxcc.WPX, "")
                DigitalQso.EURA = Dxcc.EURA
                DigitalQso.CODEDXCC = Dxcc.CODEDXCC
                DigitalQso.ID_PFX = If(Dxcc.ID_PREF, "")
                ' A six-character locator already on the QSO is kept; any other length, such as a
                ' four-character square, is replaced by the entity locator from the DXCC record.
                If DigitalQso.LOCATOR.Length <> 6 Then
                    DigitalQso.LOCATOR = If(Dxcc.LOCATOR, "")
                End If
                ' Distance is computed only from a locator of at least four characters; the second
                ' argument passed to LocatorToBearingShort is "", and only the Dist field of its
                ' result is used.
                If DigitalQso.LOCATOR.Length >= 4 Then
                    DigitalQso.QRB = LocatorToBearingShort(DigitalQso.LOCATOR, "").Dist
                End If
                ' Only an ExecSqlOK result from CheckDuplicateQso lets the award lookup, the
                ' insert and every upload below go ahead.
                If CheckDuplicateQso(DigitalQso) = SqlState.ExecSqlOK Then
                    ObjAward.GetAllReferenceOfThisCall(DigitalQso, False, Nothing, False, False, UsaQRZ, False)
                    If DigitalQso.QTH = "" Then DigitalQso.QTH = ObjOriginal.QTH
                    If DigitalQso.NAMEOM = "" Then DigitalQso.NAMEOM = ObjOriginal.NAMEOM
                    ' Uploads, vintage handling and scoring run only after WriteNewQso succeeds,
                    ' so each of them sees a QSO that is already stored.
                    If WriteNewQso(DigitalQso, False, False, False) = SqlState.ExecSqlOK Then
                        MyLogger.RefreshLogAfterInsert(DigitalQso)
                        ' Each upload requires its credentials to be non-empty and its own enable
                        ' flag to be "Y"; And evaluates both sides, which is harmless here because
                        ' they are plain string tests.
                        If VistaLogOM.CodeHRDNet <> "" And VistaLogOM.UsaHrdlog = "Y" Then
                            ClassWeb.InvioDatiHRDLOG(DigitalQso, False)
                        End If
                        If VistaLogOM.ENZOUSER <> "" And VistaLogOM.UsaENZOLOG = "Y" Then
                            ' EnzoLog is called only when the configured user name contains a
                            ' hyphen.
                            If VistaLogOM.ENZOUSER.Contains("-") Then
                                ClassWeb.InvioDatiEnzoLog(DigitalQso)
                            End If
                        End If
                        If VistaLogOM.ClubLogMail <> "" And VistaLogOM.ClubLogPSW <> "" And VistaLogOM.UsaCLUBLOG = "Y" Then
                            ClassWeb.InvioDatiCLUBLOG(DigitalQso)
                        End If
                        If VistaLogOM.EQSLPSW <> "" And VistaLogOM.EQSLUSER <> "" And VistaLogOM.UsaEQSLLOG = "Y" Then
                            ' The eQSL flag is set locally and stored through
                            ' Aggiornamento_EQSL_LOTW for this QSO id only when the upload returns
                            ' INVIATO.
                            If ClassWeb.InvioDatiEQSL(DigitalQso, "", False) = invioRet.INVIATO Then
                                DigitalQso.eQsls = "Y"
                                Aggiornamento_EQSL_LOTW(True, True, DigitalQso.ID, "Y", "N", "N", "N", False, "N", #1/1/1900#, #1/1/1900#, True)
                            End If
                        End If
                        ' Automatic vintage entries are made only for QSOs dated in 2012 and only
                        ' when the prefix maps to exactly one historic country; ambiguous prefixes
                        ' are left to GestioneQsoVintage. QSLs is set to "N" first because
                        ' InsertVintage stores QSLs in the acc column.
                        If DigitalQso.DATAUTC_ON.Year = 2012 Then
                            Dim ArCountryFromPrefix As ArrayList = ObjDxcc.GetVintageCountry(Dxcc.PREFIX)
                            If ArCountryFromPrefix.Count = 1 Then
                                DigitalQso.QSLs = "N"
                                Me.InsertVintage(DigitalQso, CStr(ArCountryFromPrefix(0)))
                            End If
                        End If
                        ' Score recalculation for the newly added QSO runs only when the current
                        ' log view has WithScore enabled.
                        If VistaLogOM.WithScore = True Then
                            BBL.CalcolaScoreQsoAggiunto(DigitalQso)
                        End If
                    End If
                End If
                ObjAward = Nothing
                Dxcc = Nothing
            End If
        Catch ex As Exception
        End Try
        ' DigitalQso is a ByVal parameter, so assigning Nothing only clears the local reference.
        DigitalQso = Nothing
    End Sub

#End Region

#Region "VINTAGE COUNTRY"

    ''' <summary>
    ''' Resolves the historic country for a QSO's prefix. With no match nothing happens, with one
    ''' match that country is used, and with several a modal FormResult lists them and its result
    ''' property supplies the choice.
    ''' </summary>
    Public Sub GestioneQsoVintage(ByVal Qso As QSOLOG)
        Try
            Dim myException As String = String.Empty
            Dim ResultSelCountry As String = ""
            Dim DxccOfCallsign As ClassDXCC.DXCC = ObjDxcc.GetDXCC_Info(Qso.CALLSIGN, Qso.DATAUTC_ON)(0)
            Dim ArCountryFromPrefix As ArrayList = ObjDxcc.GetVintageCountry(DxccOfCallsign.PREFIX)
            If ArCountryFromPrefix.Count > 1 Then
                Dim FrmResult As New FormResult
                FrmResult.LblHeader.Text = "Multi Vintage Countries for > " & Qso.CALLSIGN
                FrmResult.LoadResult(ArCountryFromPrefix, "Vintage COUNTRY")
                FrmResult.ShowDialog()
                ResultSelCountry = FrmResult.result
                FrmResult.Dispose()
            ElseIf ArCountryFromPrefix.Count = 1 Then
                ResultSelCountry = CStr(ArCountryFromPrefix(0))
            End If

            ' Nothing is written when no historic country was found or selected.
            If ResultSelCountry <> "" Then
                Call AggiornaQsoVintage(Qso, ResultSelCountry)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Upsert keyed on the QSO id: an existing dxcc_vintage row is updated, otherwise a new one is
    ''' inserted with acc starting as "N" through QSLs.
    ''' </summary>
    Public Sub AggiornaQsoVintage(ByVal ParQso As QSOLOG, ByVal CountryVintage As String)
        Try
            Dim strSql As String = String.Empty
            Dim rs As OleDb.OleDbDataReader = Nothing

            strSql = "select * from dxcc_vintage where idqso=" & (ParQso.ID)
            If OpenReaderOnDataBase(strSql, rs) = SqlState.ExecSqlOK Then
                If rs.HasRows Then
                    Call UpdateVintage(ParQso, CountryVintage)
                Else
                    ParQso.QSLs = "N"
                    Call InsertVintage(ParQso, CountryVintage)
                End If
                CloseDBLog()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites callsign, mode, band, date, confirmation, country and prefix. It leaves acc,
    ''' logname, mycall and idqso untouched, so a credit set by SetCreditVintage survives a later
    ''' country change.
    ''' </summary>
    Public Sub UpdateVintage(ByVal ParQso As QSOLOG, ByVal CountryVintage As String)
        Try
            Dim strSql As String = String.Empty

            strSql = "UPDATE dxcc_vintage SET "
            ' Text values go through CTsql and dates through DTsql, while the numeric QSO id is
            ' concatenated directly into the statement.
            strSql = strSql & "callsign=" & CTsql(ParQso.CALLSIGN) & ","
            strSql = strSql & "modo=" & CTsql(ParQso.MODO) & ","
            strSql = strSql & "banda=" & CTsql(ParQso.BANDA) & ","
            strSql = strSql & "datautc=" & DTsql(ParQso.DATAUTC_ON) & ","
            strSql = strSql & "cfm=" & CTsql(ParQso.QSLr) & ","
            strSql = strSql & "country=" & CTsql(CountryVintage) & ","
            strSql = strSql & "pfx=" & CTsql(ParQso.ID_PFX)
            strSql = strSql & " where idqso=" & (ParQso.ID)
            ExecSqlOnDBLog(strSql)
            CloseDBLog()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Column mapping: cfm comes from QSLr and acc from QSLs, so callers set QSLs before calling.
    ''' Both callers in this class set it to "N".
    ''' </summary>
    Public Sub InsertVintage(ByVal ParQso As QSOLOG, ByVal CountryVintage As String)
        Try
            Dim strSql As String = String.Empty

            strSql = "INSERT INTO dxcc_vintage ("
            strSql = strSql & "callsign,"
            strSql = strSql & "banda,"
            strSql = strSql & "modo,"
            strSql = strSql & "datautc,"
            strSql = strSql & "cfm,"
            strSql = strSql & "acc,"
            strSql = strSql & "country,"
            strSql = strSql & "logname,"
            strSql = strSql & "mycall,"
            strSql = strSql & "pfx,"
            strSql = strSql & "idqso"
            strSql = strSql & ") values ("
            strSql = strSql & CTsql(ParQso.CALLSIGN) & ","
            strSql = strSql & CTsql(ParQso.BANDA) & ","
            strSql = strSql & CTsql(ParQso.MODO) & ","
            strSql = strSql & DTsql(ParQso.DATAUTC_ON) & ","
            strSql = strSql & CTsql(ParQso.QSLr) & ","
            strSql = strSql & CTsql(ParQso.QSLs) & ","
            strSql = strSql & CTsql(CountryVintage) & ","
            strSql = strSql & CTsql(ParQso.LOGNAME) & ","
            strSql = strSql & CTsql(ParQso.MYCALL) & ","
            strSql = strSql & CTsql(ParQso.ID_PFX) & ","
            strSql = strSql & ParQso.ID & ")"
            ExecSqlOnDBLog(strSql)
            CloseDBLog()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets only the acc value of the row whose idqso equals ParId; when no row matches, the UPDATE
    ''' changes nothing.
    ''' </summary>
    Public Sub SetCreditVintage(ByVal ParId As Integer, ByVal ParValue As String)
        Try
            Dim strSql As String = String.Empty

            strSql = "UPDATE dxcc_vintage SET acc=" & CTsql(ParValue)
            strSql = strSql & " where idqso=" & ParId
            ExecSqlOnDBLog(strSql)
            CloseDBLog()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Matches both the QSO id and the exact UTC date. If several rows match, the last one read
    ''' wins, and "" is returned when none match or the query fails.
    ''' </summary>
    Public Function GetOwnCountryVintage(ByVal ParID As Integer, ByVal ParData As Date) As String
        Dim result As String = ""
        Try
            Dim strSql As String = String.Empty
            Dim rs As OleDb.OleDbDataReader = Nothing

            strSql = "select country from dxcc_vintage where idqso=" & (ParID)
            strSql = strSql & " and datautc=" & DTsql(ParData)
            If OpenReaderOnDataBase(strSql, rs) = SqlState.ExecSqlOK Then
                While rs.Read
                    ' CStr on a null country throws, and the catch then returns whatever value was
                    ' read before.
                    result = CStr(rs("country"))
                End While
                CloseDBLog()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

#End Region

#Region "VISTA SCORE"

    ''' <summary>
    ''' ByRef: fills WAC, MODO and DXCC on the caller's QSO from mylog. DXCC receives the numeric
    ''' entity code here, whereas SaveDigiQso stores the country name in the same field.
    ''' </summary>
    Public Sub GetInfoScoreQso(ByRef ParQso As QSOLOG)
        Try
            Dim strSql As String = String.Empty
            Dim rs As OleDb.OleDbDataReader = Nothing
            strSql = "select modo,wac,codedxcc from mylog where id=" & ParQso.ID
            If OpenReaderOnDataBase(strSql, rs) = SqlState.ExecSqlOK Then
                If rs.HasRows Then
                    While rs.Read
                        ParQso.WAC = CStr(rs("wac"))
                        ParQso.DXCC = CStr(rs("codedxcc"))
                        ParQso.MODO = CStr(rs("modo"))
                    End While
                End If
            End If
            ' CloseDBLog runs even when opening the reader failed.
            CloseDBLog()
            rs = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text "calls;points" in the columns field of the current view; for example, 12
    ''' calls and 30 points give "12;30". The function returns True only when the UPDATE reports
    ''' ExecSqlOK and otherwise keeps its initial False.
    ''' </summary>
    Public Function UpdateLogScore(ByVal ParPoints As Short, ByVal ParCalls As Short) As Boolean
        UpdateLogScore = False
        Try
            Dim strSql As String
            Dim total As String = ""

            total = ParCalls & ";" & ParPoints
            strSql = "UPDATE viste SET columns= " & CTsql(total) & " WHERE ID=" & VistaLogOM.ID
            If ExecSqlOnDBLog(strSql) = SqlState.ExecSqlOK Then
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Fills ParExpScore from the current log. With OnlyTotalCalls it counts only distinct
    ''' callsigns; otherwise it runs nine distinct-callsign queries, three per mode group, and
    ''' weights each count into points.
    ''' </summary>
    Public Sub CountUniqueCallsingInLog(ByRef ParExpScore As ExpScore)
        Try
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                Dim strSql As String = ""
                Dim dt As DataTable
                If ParExpScore.OnlyTotalCalls = True Then
                    ' Distinct callsigns across every mode and entity in this log name become
                    ' TotalQSOs; points are not touched in this branch.
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.TotalQSOs = dt.Rows.Count
                        dt.Dispose()
                    End If
                Else
                    '<<<<< SSB
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    ' Each group is split into same entity (codedxcc equal to the operator's),
                    ' same continent but another entity (codedxcc different, wac equal), and other
                    ' continent (wac different). Weights are 1/2/3 for SSB, 2/3/4 for digital and
                    ' 3/4/5 for CW.
                    strSql = strSql & " AND modo='SSB' and codedxcc=" & VistaLogOM.DXCC_CODE
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameCountrySSB = dt.Rows.Count
                        ParExpScore.PointsQSOsameCountrySSB = dt.Rows.Count * 1
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND modo='SSB' and codedxcc<>" & VistaLogOM.DXCC_CODE & " and wac='" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameContSSB = dt.Rows.Count
                        ParExpScore.PointsQSOsameContSSB = dt.Rows.Count * 2
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND modo='SSB' and wac<>'" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOotherContSSB = dt.Rows.Count
                        ParExpScore.PointsQSOotherContSSB = dt.Rows.Count * 3
                        dt.Dispose()
                    End If
                    '<<<<< Digi
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    ' Only these twelve mode names count as digital. A mode outside SSB, CW and
                    ' this list falls into no group and adds nothing to the detailed totals.
                    strSql = strSql & " AND  modo IN ('FSK31','MFSK8','MFSK16','MFSK32','MFSK64','PSK31',"
                    strSql = strSql & "'PSK63','PSK125','QPSK31','QPSK63','QPSK125','RTTY')"
                    strSql = strSql & " AND codedxcc=" & VistaLogOM.DXCC_CODE
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameCountryDigi = dt.Rows.Count
                        ParExpScore.PointsQSOsameCountryDigi = dt.Rows.Count * 2
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND  modo IN ('FSK31','MFSK8','MFSK16','MFSK32','MFSK64','PSK31',"
                    strSql = strSql & "'PSK63','PSK125','QPSK31','QPSK63','QPSK125','RTTY')"
                    strSql = strSql & " AND codedxcc<>" & VistaLogOM.DXCC_CODE & " and wac='" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameContDigi = dt.Rows.Count
                        ParExpScore.PointsQSOsameContDigi = dt.Rows.Count * 3
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND  modo IN ('FSK31','MFSK8','MFSK16','MFSK32','MFSK64','PSK31',"
                    strSql = strSql & "'PSK63','PSK125','QPSK31','QPSK63','QPSK125','RTTY') AND wac <>'" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOotherContDigi = dt.Rows.Count
                        ParExpScore.PointsQSOotherContDigi = dt.Rows.Count * 4
                        dt.Dispose()
                    End If
                    '<<<<< CW
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND modo='CW' and codedxcc=" & VistaLogOM.DXCC_CODE
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameCountryCW = dt.Rows.Count
                        ParExpScore.PointsQSOsameCountryCW = dt.Rows.Count * 3
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND modo='CW' and codedxcc<>" & VistaLogOM.DXCC_CODE & " and wac='" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOsameContCW = dt.Rows.Count
                        ParExpScore.PointsQSOsameContCW = dt.Rows.Count * 4
                        dt.Dispose()
                    End If
                    strSql = "SELECT distinct callsign from mylog where logname=" & CTsql(VistaLogOM.LOGNAME) & ""
                    strSql = strSql & " AND modo='CW' and wac<>'" & Replace(VistaLogOM.WAC, "'", "''") & "'"
                    dt = New DataTable
                    GetTableAwardInLog(strSql, dt, False)
                    If Not dt Is Nothing Then
                        ParExpScore.QSOotherContCW = dt.Rows.Count
                        ParExpScore.PointsQSOotherContCW = dt.Rows.Count * 5
                        dt.Dispose()
                    End If
                    '<<<<< totali
                    ParExpScore.TotalQSOs = ParExpScore.QSOsameCountrySSB + ParExpScore.QSOsameContSSB + ParExpScore.QSOotherContSSB
                    ParExpScore.TotalQSOs += ParExpScore.QSOsameCountryDigi + ParExpScore.QSOsameContDigi + ParExpScore.QSOotherContDigi
                    ParExpScore.TotalQSOs += ParExpScore.QSOsameCountryCW + ParExpScore.QSOsameContCW + ParExpScore.QSOotherContCW
                    ParExpScore.TotalPoints = ParExpScore.PointsQSOsameCountrySSB + ParExpScore.PointsQSOsameContSSB + ParExpScore.PointsQSOotherContSSB
                    ParExpScore.TotalPoints += ParExpScore.PointsQSOsameCountryDigi + ParExpScore.PointsQSOsameContDigi + ParExpScore.PointsQSOotherContDigi
                    ParExpScore.TotalPoints += ParExpScore.PointsQSOsameCountryCW + ParExpScore.PointsQSOsameContCW + ParExpScore.PointsQSOotherContCW
                End If
                ' Closes the connection opened by OpenConnToDBLog at the start of the method.
                CloseDBLog()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
