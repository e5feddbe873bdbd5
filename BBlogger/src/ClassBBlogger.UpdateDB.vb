' Keeps award credits and QSL confirmation states for logged contacts in the OleDb log database,
' and updates that database's structure at startup. Each read opens a reader through
' OpenReaderOnDataBase and calls CloseDBLog when done; writes go through ExecSqlOnDBLog or, for
' batches, a command on ObjConDBLog. DBIsUpdated compares a version stored in the database with a
' version file next to the executable. When they differ it shows a waiting dialog on a second
' thread while the schema migration and data fixes run on the calling thread. When they match it
' starts CheckDB.exe in the background and keeps the process in procCheckDB, which
' ControllaCheckDBRun and TerminaCheckDB later check or stop.
Imports System.Data.OleDb
Imports System.Threading

Imports System.IO
Imports System.Math
Imports BBlogger.ClassHTTPRequest
Imports BBlogger.FormViewDB
Imports System.Net.Mail
Imports MailKit
Imports MailKit.Security
Imports MailKit.Search
Imports MimeKit
Imports System.Data.Common

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Writes an award status into the awdtable row of one contact and, when a reference is given,
    ''' also into the matching column of mylog. It returns ExecSqlOK, ExecSqlDuplicate when an
    ''' existing status is kept, or ExecSqlError on any exception.
    ''' </summary>
    Public Function SetCreditOnTableAWD(ParStringAWD As String, ParIdqso As Integer, ParValue As String, ParRef As String, ParForce As Boolean) As SqlState
        SetCreditOnTableAWD = SqlState.ExecSqlOK
        Try

            Dim strSql As String = String.Empty
            Dim objRec As OleDbDataReader = Nothing
            ' Builds the awdtable column name from the award name. For example, "DXCC_CW" becomes
            ' "aDXCC_CW" and then "aDXCC", so every DXCC variant shares one column; "IOTA" maps to
            ' aIOTA_REF and "USA_CA" to aCOUNTY.
            Dim strCampoTabAwd As String = "a" & ParStringAWD
            If strCampoTabAwd.StartsWith("aDXCC") Then strCampoTabAwd = "aDXCC"
            If strCampoTabAwd.StartsWith("aCQ_DX") Then strCampoTabAwd = "aCQDX"
            If strCampoTabAwd = "aIOTA" Then strCampoTabAwd = "aIOTA_REF"
            If strCampoTabAwd = "aUSA_CA" Then strCampoTabAwd = "aCOUNTY"

            strSql = "select id," & strCampoTabAwd & " from awdtable where aidqso=" & ParIdqso
            If OpenReaderOnDataBase(strSql, objRec) = SqlState.ExecSqlOK Then
                strSql = String.Empty
                ' No row for this contact means an insert, which sets only aidqso and the award
                ' column.
                If objRec.HasRows Then
                    'aggiorno il record
                    While objRec.Read()
                        ' Without ParForce, a stored status of A, P or R is kept, so a normal call
                        ' cannot overwrite an applied, rejected or awarded credit. ParForce skips
                        ' this check.
                        If Not ParForce Then
                            If NTV(objRec(strCampoTabAwd), "") <> "A" And NTV(objRec(strCampoTabAwd), "") <> "P" And NTV(objRec(strCampoTabAwd), "") <> "R" Then
                                strSql = "update awdtable SET " & strCampoTabAwd & " = " & CTsql(ParValue) & ""
                                strSql &= " where aidqso=" & ParIdqso
                            Else
                                ' strSql stays empty on this path, so the status is not written,
                                ' but the mylog reference below is still written.
                                SetCreditOnTableAWD = SqlState.ExecSqlDuplicate
                            End If
                        Else
                            strSql = "update awdtable SET " & strCampoTabAwd & " = " & CTsql(ParValue) & ""
                            strSql &= " where aidqso=" & ParIdqso
                        End If
                    End While
                Else
                    'devo inserire il nuovo record
                    strSql = "insert into awdtable (aidqso," & strCampoTabAwd & ")"
                    strSql &= " values (" & ParIdqso & "," & CTsql(ParValue) & ")"
                End If
                objRec.Close()
            End If
            ' The reader's connection is closed before the write is issued, the same
            ' close-after-read order used by every reader in this file.
            CloseDBLog()
            ' strSql is empty when the reader did not open or the status was protected, so nothing
            ' is executed in those cases.
            If strSql <> "" Then ExecSqlOnDBLog(strSql)

            ' The mylog column is the plain award name with no "a" prefix, and only IOTA is
            ' renamed, to IOTA_REF. This uses ParStringAWD directly, unlike the awdtable mapping
            ' above.
            If ParRef <> "" Then
                strCampoTabAwd = ParStringAWD
                If strCampoTabAwd = "IOTA" Then strCampoTabAwd = "IOTA_REF"
                strSql = "update mylog SET " & strCampoTabAwd & " = " & CTsql(ParRef) & ""
                strSql &= " where id=" & ParIdqso
                ExecSqlOnDBLog(strSql)
            End If
            objRec = Nothing
        Catch ex As Exception
            ' Statements that already ran before the exception are not undone; only the return
            ' value reports the error.
            SetCreditOnTableAWD = SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Runs prepared SQL strings one after another on a single command bound to ObjConDBLog. The
    ''' first statement that throws stops the rest and returns ExecSqlError, while earlier
    ''' statements stay applied. If the connection does not open, no query runs and the result stays
    ''' ExecSqlOK.
    ''' </summary>
    Public Function SetBlockCreditOnTableAWD(ListOfQuery As ArrayList) As SqlState
        SetBlockCreditOnTableAWD = SqlState.ExecSqlOK
        Dim objComando As OleDbCommand
        Try
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                objComando = New OleDbCommand
                objComando.Connection = ObjConDBLog
                For Each query As String In ListOfQuery
                    objComando.CommandText = query
                    objComando.ExecuteNonQuery()
                Next
            End If
        Catch ex As Exception
            SetBlockCreditOnTableAWD = SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Returns "Y" for a paper or direct confirmation (qslr Y or D) and "E" for an electronic one.
    ''' The electronic source depends on the award. Otherwise it returns "N", which is also the
    ''' result when the contact is not found or an exception occurs.
    ''' </summary>
    Public Function GetQSLStateOfQso(ParIdqso As Integer, ParAward As ClassAward.tipoAward) As String
        GetQSLStateOfQso = "N"
        Try

            Dim strSql As String = String.Empty
            Dim objRec As OleDbDataReader = Nothing
            strSql = "select mylog.qslr,eqsl.lotwqslr,eqsl.eqslr,eqsl.ClubLogQslr from mylog"
            ' The LEFT JOIN keeps contacts that have no EQSL row; their lotwqslr, eqslr and
            ' ClubLogQslr come back as nulls.
            strSql &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID where mylog.id=" & ParIdqso
            If OpenReaderOnDataBase(strSql, objRec) = SqlState.ExecSqlOK AndAlso objRec.HasRows Then
                While objRec.Read()
                    Select Case ParAward
                        ' For these awards an eQSL confirmation counts as electronic, and a paper
                        ' confirmation takes precedence over it.
                        Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.EURA, ClassAward.tipoAward.USA_CA,
                             ClassAward.tipoAward.WAZ, ClassAward.tipoAward.WPX, ClassAward.tipoAward.LDK, ClassAward.tipoAward.DMF
                            If NTV(objRec("qslr"), "") = "Y" Or NTV(objRec("qslr"), "") = "D" Then
                                GetQSLStateOfQso = "Y"
                            ElseIf NTV(objRec("eqslr"), "") = "Y" Then
                                GetQSLStateOfQso = "E"
                            End If
                        ' For the DXCC variants the electronic source is lotwqslr instead of
                        ' eqslr.
                        Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT
                            'la DXCC puo' essere presa direttamente dal LOG o da LOTW
                            If NTV(objRec("qslr"), "") = "Y" Or NTV(objRec("qslr"), "") = "D" Then
                                GetQSLStateOfQso = "Y"
                            ElseIf NTV(objRec("lotwqslr"), "") = "Y" Then
                                GetQSLStateOfQso = "E"
                            End If
                        ' For this award only lotwqslr counts, so a paper qslr of Y still returns
                        ' "N".
                        Case ClassAward.tipoAward.TRIPLE_PLAY_WAS
                            'WAS TRIPLE_PLAY_WAS deve essere presa solo via lotw
                            If NTV(objRec("lotwqslr"), "") = "Y" Then
                                GetQSLStateOfQso = "E"
                            Else
                                GetQSLStateOfQso = "N"
                            End If
                        ' For IOTA the electronic source is the ClubLog column.
                        Case ClassAward.tipoAward.IOTA
                            If NTV(objRec("qslr"), "") = "Y" Or NTV(objRec("qslr"), "") = "D" Then
                                GetQSLStateOfQso = "Y"
                            ElseIf NTV(objRec("ClubLogQslr"), "") = "Y" Then
                                GetQSLStateOfQso = "E"
                            End If
                        Case Else
                            'le altre Award sia cartacea dal LOG sia EQSL
                            If NTV(objRec("qslr"), "") = "Y" Or NTV(objRec("qslr"), "") = "D" Then
                                GetQSLStateOfQso = "Y"
                            ElseIf NTV(objRec("eqslr"), "") = "Y" Then
                                GetQSLStateOfQso = "E"
                            End If
                    End Select
                End While
            End If
            CloseDBLog()

            objRec = Nothing

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Reports whether the contact belongs to any of the log names in ParLogName, which is a list
    ''' separated by "|" with empty entries dropped. For example, "A|B" yields " AND (
    ''' logname=CTsql(A) OR logname=CTsql(B))" after the trailing OR is cut.
    ''' </summary>
    Public Function SwlIsInLog(ParIdqso As Integer, ParLogName As String) As Boolean
        SwlIsInLog = False
        Try

            Dim strSql As String = String.Empty
            Dim objRec As OleDbDataReader = Nothing

            strSql = "select id from mylog where id=" & ParIdqso & " AND ("
            Dim ArrLogname() As String = ParLogName.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)

            For I As Int16 = 0 To ArrLogname.Length - 1

                strSql &= " logname=" & CTsql(ArrLogname(I)) & " OR"
            Next
            ' Removes the last two characters, which are the "OR" left by the loop, before closing
            ' the parenthesis.
            strSql = strSql.Substring(0, strSql.Length - 2).Trim & ")"
            If OpenReaderOnDataBase(strSql, objRec) = SqlState.ExecSqlOK Then
                ' The result is simply whether the query returned any row; the id itself is not
                ' read.
                SwlIsInLog = objRec.HasRows
            End If
            CloseDBLog()
            objRec = Nothing
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Maps the adxcc status of the contact to a word: P gives Applied, R gives Rejected, A gives
    ''' Awarded. A missing row, a null or any other value gives None.
    ''' </summary>
    Public Function GetDxccCreditQso(ParIdqso As Integer) As String
        GetDxccCreditQso = "None"
        Try

            Dim strSql As String = String.Empty
            Dim objRec As OleDbDataReader = Nothing
            Dim stringAWD As String = "N"
            strSql = "select adxcc from awdtable where aidqso=" & ParIdqso
            If OpenReaderOnDataBase(strSql, objRec) = SqlState.ExecSqlOK AndAlso objRec.HasRows Then
                ' If several awdtable rows match, the last row read decides the status.
                While objRec.Read()
                    stringAWD = NTV(objRec("adxcc"), "N")
                End While
            End If
            CloseDBLog()
            objRec = Nothing
            Select Case stringAWD
                Case "P"
                    GetDxccCreditQso = "Applied"
                Case "R"
                    GetDxccCreditQso = "Rejected"
                Case "A"
                    GetDxccCreditQso = "Awarded"
                Case Else
                    GetDxccCreditQso = "None"
            End Select
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs on its own thread. ShowDialog blocks that thread inside the dialog's message loop,
    ''' which keeps the marquee bar moving while the main thread does the update.
    ''' </summary>
    Private Sub MostraFormUpdateDBInThread()
        Dim frm As FormWaitingUpdateDB = New FormWaitingUpdateDB
        frm.PB1.Style = ProgressBarStyle.Marquee
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Decides at startup between a full migration and a background check. The defaults "0" and "1"
    ''' differ, so if neither the table value nor the file value can be read, the migration runs.
    ''' </summary>
    Public Sub DBIsUpdated()
        Dim strDbVersion As String = "0"
        Dim strVersion As String = "1"
        Dim objTabella As DataTable = Nothing
        Dim strSql As String = ""
        Try
            objTabella = New DataTable
            Dim objVersione As Object
            strSql = "select top 1 * from VersioneDB"
            objTabella = GetDataForStoricQSO(strSql)
            If objTabella Is Nothing Then
                'tabella non presente e quindi upload della tabella
                UpLoadTabellaVersioneDB()
            Else
                If objTabella.Rows.Count > 0 Then
                    objVersione = objTabella.Rows(0)("Versione")
                    ' A null Versione leaves strDbVersion at "0", which forces the migration
                    ' unless the file also says "0".
                    If objVersione IsNot DBNull.Value Then strDbVersion = objVersione
                    objTabella.Dispose()
                End If
            End If
            Dim pathVersion = Path.Combine(Path.GetDirectoryName(
                System.Windows.Forms.Application.ExecutablePath), "VersioneDB")
            ' The expected version is the first line of the file VersioneDB in the executable's
            ' folder; an empty or missing file leaves "1".
            If File.Exists(pathVersion) Then
                Dim righeVersione() As String = File.ReadAllLines(pathVersion)
                If righeVersione.Length > 0 Then
                    strVersion = righeVersione(0)
                End If
            End If

        Catch ex As Exception
        End Try
        ' Example: the table holds "5" and the file holds "6", so this branch runs and, at its
        ' end, AggiornaVersioneDB("6") stores the new value.
        If strDbVersion <> strVersion Then
            'Inizio aggiornamento
            'chiudo il formAvvio
            Try
                For Each frm As Form In Application.OpenForms
                    If frm.Name = "FormAvvio" Then
                        frm.Close()
                        ' Leaving the loop right after Close avoids continuing to enumerate
                        ' OpenForms after it has changed.
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
            Dim ThreadDbIsUpdate As System.Threading.Thread
            ThreadDbIsUpdate = New Thread(New ThreadStart(AddressOf MostraFormUpdateDBInThread))
            ThreadDbIsUpdate.Start()
            ' Structure changes run first, so the later steps work on the corrected tables and
            ' columns.
            CorreggiStrutturaTabelle()
            ' The loop runs for x = 0 to 20, which is 21 one-second waits, about 21 seconds, with
            ' the UI message queue pumped after each wait.
            For x As Integer = 0 To 20
                Thread.Sleep(1000)
                Application.DoEvents()
            Next
            Application.DoEvents()
            CorreggiAnomalie()
            Application.DoEvents()
            AggiornaEqslTable()
            Application.DoEvents()
            VerifyTableLogMyAwards()
            Application.DoEvents()
            LoadTableMyAwards()
            Application.DoEvents()
            CheckNewStandardDigiMode()
            Application.DoEvents()
            ' The new version is stored only after every step has run, so a run that stops earlier
            ' leaves the old value and the migration runs again at the next start.
            AggiornaVersioneDB(strVersion)

            ' The waiting dialog's thread is ended once the migration is complete.
            ThreadDbIsUpdate.Abort()
        Else
            'MOSTRO CHE STO CORREGGENDO LA STRUTTURA DELLE TABELLE IN MODO ASINCRONO
            'Inizio aggiornamento
            Dim infoCheckDB As New ProcessStartInfo
            ' CheckDB.exe is looked up in the BBTools subfolder of the startup path and gets the
            ' log connection string wrapped in quotes as a single argument. It runs hidden,
            ' without the shell.
            infoCheckDB.FileName = System.IO.Path.Combine(Application.StartupPath, "BBTools", "CheckDB.exe")
            infoCheckDB.Arguments = """" & ObjConDBLog.ConnectionString & """"
            infoCheckDB.UseShellExecute = False
            infoCheckDB.CreateNoWindow = True
            infoCheckDB.WindowStyle = ProcessWindowStyle.Hidden
            Try
                Using newProc As New Process
                    ' The started process is kept in procCheckDB; the Using block disposes only
                    ' newProc, not that process.
                    procCheckDB = System.Diagnostics.Process.Start(infoCheckDB)
                End Using
            Catch ex As Exception

            End Try
            ' Both branches finish with these three award and digital-mode checks; the migration
            ' branch also runs them, before saving the version.
            VerifyTableLogMyAwards()
            LoadTableMyAwards()
            CheckNewStandardDigiMode()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only while a CheckDB process has been started and has not exited; it returns
    ''' False if none was started in this session.
    ''' </summary>
    Public Function ControllaCheckDBRun() As Boolean
        If IsNothing(procCheckDB) Then
            Return False
        Else
            If procCheckDB.HasExited = False Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    Public Sub TerminaCheckDB()
        If Not IsNothing(procCheckDB) Then
            If procCheckDB.HasExited = False Then
                ' Kill is attempted only on a process that has not exited yet.
                procCheckDB.Kill()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Drops the index named nomIndice, then creates one named "idx" plus the lowercased table and
    ''' field names. For example, ("MYLOG", "CALLSIGN", "callsign") drops CALLSIGN and creates
    ''' idxmylogcallsign. A blank field name only drops.
    ''' </summary>
    Private Sub CreaIndiceTabella(nomeTabella As String, nomeIndice As String, nomeCampo As String)
        Dim strsql As String = ""
        strsql = String.Format("DROP INDEX {0} ON {1}", nomeIndice, nomeTabella)
        ExecSqlOnDBLog(strsql)
        If Not String.IsNullOrWhiteSpace(nomeCampo) Then
            Dim nomeIdx = "idx" & nomeTabella.Trim.ToLower & nomeCampo.Trim.ToLower
            strsql = String.Format("CREATE INDEX {0} ON {1} ({2})", nomeIdx, nomeTabella, nomeCampo)
            ExecSqlOnDBLog(strsql)
        End If

    End Sub
    ''' <summary>
    ''' Applies the schema changes in a fixed order, with message pumping between steps. Each
    ''' statement is sent separately through ExecSqlOnDBLog, and no return value is checked.
    ''' </summary>
    Private Sub CorreggiStrutturaTabelle()
        Dim strSql As String = ""
        strSql = "ALTER TABLE mylog ADD COLUMN OPERATOR Text(20) NULL;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        ' This has to follow the ADD COLUMN above; it fills empty OPERATOR values with the
        ' station's own MYCALL.
        strSql = "UPDATE mylog SET OPERATOR=MYCALL WHERE OPERATOR IS NULL OR LEN(OPERATOR)<1"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE mylog ADD COLUMN MYLOCATOR Text(10) NULL;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        ' Copies LOCATOR from the TabellaUser row with the same MYCALL, but only into contacts
        ' whose MYLOCATOR is null or empty.
        strSql = "UPDATE mylog AS t1 INNER JOIN TabellaUser AS t2 ON t1.MYCALL = t2.MYCALL SET t1.MYLOCATOR = t2.LOCATOR WHERE (t1.MYLOCATOR IS NULL OR Len(t1.MYLOCATOR) < 1);"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        VerifyTableMyAwards()
        Application.DoEvents()
        UpLoadTableMylog()
        Application.DoEvents()
        UploadTabellaAward()
        Application.DoEvents()
        UpLoadTabellaManagers()
        Application.DoEvents()
        UpLoadTabellaEQSL()
        Application.DoEvents()
        UpLoadTableUser()
        Application.DoEvents()
        UpLoadTabellaSWLContact()
        Application.DoEvents()
        UpLoadTableVISTE()
        Application.DoEvents()
        UpLoadTableQSLBuffer()
        Application.DoEvents()
        UpLoadTabellaDxccMulti()
        Application.DoEvents()
        UpLoadTabellaVintage()
        Application.DoEvents()
        UpLoadTabellaPreferred()
        Application.DoEvents()
        strSql = "ALTER TABLE mylog ALTER COLUMN FREQ Text(15);"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE DXCC_VINTAGE ALTER COLUMN CALLSIGN Text(15) NULL;"
        ExecSqlOnDBLog(strSql)

        strSql = "ALTER TABLE mylog ADD COLUMN ISLAND_ID Text(10) NULL;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE mylog ALTER COLUMN QRB long;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE viste ALTER COLUMN EXPTYPE Text(25);"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        ' Removes a set of award columns from awdtable in a single statement.
        strSql = "ALTER TABLE AWDTABLE DROP COLUMN aEXFFA,aE7WFF,aZ3FF,aOEFF,aSMFF,aEIFF,"
        strSql &= "a_9AFF,aEWFF,aONFF,aSVFF,aGMFF,aHAFF,aSPFF,aDPRN,aLYFF,aEAFF,aUNFF,"
        strSql &= "aURFF,aMFF,aRFFA,aLZFF,aGFF,aDLFF,aYOFF,aFFF"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE mylog DROP COLUMN IDCA"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE awdtable DROP COLUMN aPIP"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE awdtable DROP COLUMN aDAI_VFOA"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE awdtable DROP COLUMN aIDCA"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        ' After the primary key, each call below replaces an old index name with the
        ' idx-plus-table-plus-field name built by CreaIndiceTabella.
        strSql = "ALTER TABLE MYLOG ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        CreaIndiceTabella("MYLOG", "CALLSIGN", "callsign")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "DATAUTC", "datautc")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "IDUSER", "mycall")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxbanda", "banda")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxdxcc", "dxcc")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxiota_ref", "iota_ref")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxlogname", "logname")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxmodo", "modo")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxcode", "codedxcc")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxqslr", "qslr")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxqsls", "qsls")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxwabp", "wabp")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxwaip", "waip")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxwas", "was")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxwaz", "waz")
        Application.DoEvents()
        CreaIndiceTabella("MYLOG", "idxwpx", "wpx")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA AWDTABLE
        strSql = "ALTER TABLE AWDTABLE ADD PRIMARY KEY (ID)"
        ' Index name produced here: idxawdtableaidqso, on the column used by every awdtable lookup
        ' in this file.
        ExecSqlOnDBLog(strSql)
        CreaIndiceTabella("AWDTABLE", "idxqso", "aIDQSO")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA CFM_SWL
        strSql = "ALTER TABLE CFM_SWL ADD PRIMARY KEY (SWLID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA DXCC_CHANGED
        strSql = "ALTER TABLE DXCC_CHANGED ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        CreaIndiceTabella("DXCC_CHANGED", "idxidqsodxcchanged", "IDqso")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA DXCC_VINTAGE
        strSql = "ALTER TABLE DXCC_VINTAGE ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        CreaIndiceTabella("DXCC_VINTAGE", "idxidqsodxcvintage", "IDQSO")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA EQSL
        strSql = "ALTER TABLE EQSL ADD PRIMARY KEY (IDc)"
        ExecSqlOnDBLog(strSql)
        CreaIndiceTabella("EQSL", "idxeqsl", "EID")
        Application.DoEvents()

        strSql = "ALTER TABLE EQSL ADD COLUMN QSLsByEmail DATETIME"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE eqsl ALTER COLUMN DateQSLs datetime null;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        strSql = "ALTER TABLE eqsl ALTER COLUMN DateQSLr datetime null;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'TABELLA LogMYAWARDS
        strSql = "CREATE TABLE LogMYAWARDS (ID Counter PRIMARY KEY,IDQSO long,AWD_NAME Text(15) NULL,"
        strSql &= "AWD_REF Text(50) NULL,AWD_GRANT Text(1) NULL)"
        ExecSqlOnDBLog(strSql)

        strSql = "ALTER TABLE LogMYAWARDS ADD COLUMN LOGNAME Text(100)"
        ExecSqlOnDBLog(strSql)

        strSql = "ALTER TABLE LogMYAWARDS ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        ' These calls drop idxqso and idxref and create idxlogmyawardsidqso and
        ' idxlogmyawardsawd_name.
        CreaIndiceTabella("LogMYAWARDS", "idxqso", "IDQSO")
        CreaIndiceTabella("LogMYAWARDS", "idxref", "AWD_NAME")
        Application.DoEvents()


        'CHIAVE PRIMARIA TABELLA MyAwards 
        strSql = "ALTER TABLE MYAWARDS ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA MyManagers
        strSql = "ALTER TABLE MYMANAGERS ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA PacketCluster
        strSql = "ALTER TABLE PacketCluster ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        CreaIndiceTabella("PacketCluster", "MYCALL", "Pname")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA PREFERRED 
        strSql = "ALTER TABLE PREFERRED ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA QslBuffer
        strSql = "ALTER TABLE QslBuffer ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        CreaIndiceTabella("QslBuffer", "CALLSIGN", "CALLSIGN")
        Application.DoEvents()
        CreaIndiceTabella("QslBuffer", "DATAUTC", "DATAUTC")
        Application.DoEvents()
        CreaIndiceTabella("QslBuffer", "IDqso", "IDqso")
        Application.DoEvents()
        CreaIndiceTabella("QslBuffer", "IDUSER", "MYCALL")
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA TabellaUser 
        strSql = "ALTER TABLE TabellaUser ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        CreaIndiceTabella("TabellaUser", "MYCALL", "MYCALL")
        Application.DoEvents()
        ' These add three email setting columns to TabellaUser: username as text, port as integer
        ' and SSL as short text.
        strSql = "ALTER TABLE TabellaUser ADD COLUMN EMAIL_USERNAME TEXT(100);"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE TabellaUser ADD COLUMN EMAIL_PORT INTEGER;"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        strSql = "ALTER TABLE TabellaUser ADD COLUMN EMAIL_SSL TEXT(5);"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()

        'CHIAVE PRIMARIA TABELLA VISTE
        strSql = "ALTER TABLE VISTE ADD PRIMARY KEY (ID)"
        ExecSqlOnDBLog(strSql)
        Application.DoEvents()
        ' The VISTE indexes cover the award enum, owner call, log name and log type columns.
        CreaIndiceTabella("VISTE", "AWD_ENUM", "AWD_ENUM")
        Application.DoEvents()
        CreaIndiceTabella("VISTE", "IDUSER", "MYCALL")
        Application.DoEvents()
        CreaIndiceTabella("VISTE", "LOGNAME", "LOGNAME")
        Application.DoEvents()
        CreaIndiceTabella("VISTE", "Tipo", "TIPOLOG")
        Application.DoEvents()

    End Sub


End Class
