' Fast QSO entry works as a two-stage queue: the form writes each contact as a row in the pending
' table named by tableName, and a background loop later moves those rows into the main log one at
' a time. sendQSO polls once a second, LeggiTabellaQsoDaInviare fetches the oldest row that has no
' result as one ' | '-joined string, and ElaboraQSO splits it, checks country, duplicates and
' references, saves it with BBL.WriteNewQso and sends it to the enabled online services and UDP
' targets. A row that goes through cleanly is deleted, while any problem is written to its
' RISULTATO column, which drops the row from the queue but keeps it in the table. flagElabora is
' set by ElaboraQSO on entry and cleared on every exit path, and the loop fetches nothing while it
' is set. Worker-thread output reaches the form only through ScriviMsgThreadOut and
' AggiornaMainLog, which hand the work to the UI thread.
Imports System.Data.OleDb
Imports System.Threading

Partial Public Class FormQSOFast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Country data that ElaboraQSO copies into the saved QSO (code, continent, zones, prefix)
    ''' right after TextCallDxcc has checked the callsign.
    ''' </summary>
    Dim nDxcc As ClassDXCC.DXCC

    ''' <summary>
    ''' Opens the spot window only while the cluster connection is up. The window is modeless, and
    ''' its send button is wired to InvioSpot so the text goes out on the shared cluster connection.
    ''' </summary>
    Private Sub btnSpotDX_Click(sender As Object, e As EventArgs) Handles btnSpotDX.Click
        Try
            If Not ModuleGlobal.Cluster.Connesso Then
                MsgBox("Cluster Disconnected!", MsgBoxStyle.Critical)
                Exit Sub

            End If
            Dim f As New FormSpotDx
            AddHandler f.BtnInvioSpot, AddressOf InvioSpot
            f.qso.CALLSIGN = TextCall.Text
            f.qso.FREQ = TextFreq.Text
            ' Focus goes to the first empty field: frequency first, then callsign, and otherwise
            ' the free-text info box when both are already filled in.
            If String.IsNullOrWhiteSpace(f.qso.FREQ) Then
                f.TextFq.Select()
            ElseIf String.IsNullOrWhiteSpace(f.qso.CALLSIGN) Then
                f.TextCall.Select()
            Else
                f.TextInfo.Select()
            End If
            f.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handler for the spot window's BtnInvioSpot event, which passes the finished spot text to the
    ''' cluster unchanged.
    ''' </summary>
    Private Sub InvioSpot(ByVal Testo As String)
        ModuleGlobal.Cluster.InvioComandi(Testo)
    End Sub

    ''' <summary>
    ''' Only queues the contact in the pending table; the background loop does the validation and
    ''' the real log write later. An empty callsign stops the method before anything is written.
    ''' </summary>
    Private Sub LogInDB()
        Try

            If TextCall.Text = String.Empty Then
                MsgBox(ModuleGlobal.BBL.GetResource("String20"), MsgBoxStyle.Exclamation)
                TextCall.Select()
                Exit Sub

            End If

            Dim q As New QSOLOGTmp
            q.MYCALL = ModuleGlobal.VistaLogOM.MYCALL.Trim
            q.LOGNAME = ModuleGlobal.VistaLogOM.LOGNAME.Trim
            ' An empty locator or operator box is filled from the log owner's data first, so the
            ' default also stays visible on the form for the next contact.
            If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
                TxtMyLocator.Text = ModuleGlobal.VistaLogOM.LOCATOR
            End If
            q.MyLocator = TxtMyLocator.Text.Trim
            q.CALLSIGN = TextCall.Text.Trim
            ' Both times take the date from DatePicker. Only the time of day comes from each time
            ' picker; an end time earlier than the start time is moved to the next day.
            q.DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker.Value.Hour, TimePicker.Value.Minute, TimePicker.Value.Second)
            q.DATAUTC_OFF = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker2.Value.Hour, TimePicker2.Value.Minute, TimePicker2.Value.Second)
            ' Example: on 23:58, off 00:02 on the same picker date gives an off time earlier than
            ' the on time, so it becomes 00:02 on the following day.
            If q.DATAUTC_OFF < q.DATAUTC_ON Then q.DATAUTC_OFF = q.DATAUTC_OFF.AddDays(1)
            q.MODO = CmbModo.Text
            q.BANDA = CmbBanda.Text
            q.QTH = TextQth.Text.Trim
            q.NAMEOM = TextNameOM.Text.Trim
            q.RSTr = CmbRstr.Text.Trim
            q.RSTs = CmbRsts.Text.Trim
            q.QSL_MANAGER = TextManager.Text
            q.PROPAGAZIONE = CmbProp.Text
            q.SATNAME = CmbSat.Text
            q.SATMODE = CmbSatmode.Text
            q.COMMENT = TextComment.Text
            q.LOCATOR = TextLOC.Text.Trim
            q.FREQ = ModuleGlobal.BBL.FrequencyToString(TextFreq.Text)
            q.PWR = CStr(POWER.Value)
            q.LogOnline = logOnLine
            If String.IsNullOrWhiteSpace(TxtOperatore.Text) Then
                TxtOperatore.Text = ModuleGlobal.VistaLogOM.MYCALL.Trim
            End If
            q.Operatore = TxtOperatore.Text.Trim
            ' The current band and mode are saved to the ini file as defaults each time a contact
            ' is queued.
            ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultBand", CmbBanda.Text)
            ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultMode", CmbModo.Text)


            Dim sqlinsert As String = String.Empty
            sqlinsert = "INSERT INTO " & tableName & " ("
            sqlinsert = sqlinsert + "MYCALL,"
            sqlinsert = sqlinsert + "LOGNAME,"
            sqlinsert = sqlinsert + "MYLOCATOR,"
            sqlinsert = sqlinsert + "CALLSIGN,"
            sqlinsert = sqlinsert + "DATAORA,"
            sqlinsert = sqlinsert + "DATAUTCOFF,"
            sqlinsert = sqlinsert + "MODO,"
            sqlinsert = sqlinsert + "BANDA,"
            sqlinsert = sqlinsert + "QTH,"
            sqlinsert = sqlinsert + "NAMEOM,"
            sqlinsert = sqlinsert + "RSTr,"
            sqlinsert = sqlinsert + "RSTs,"
            sqlinsert = sqlinsert + "QSL_MANAGER,"
            sqlinsert = sqlinsert + "COMMENT,"
            sqlinsert = sqlinsert + "LOCATOR,"
            sqlinsert = sqlinsert + "PROP,"
            sqlinsert = sqlinsert + "PWR,"
            sqlinsert = sqlinsert + "FREQ,"
            sqlinsert = sqlinsert + "SATNAME,"
            sqlinsert = sqlinsert + "SATMODE,"
            sqlinsert = sqlinsert + "OPERATOR,"
            ' The column order of this INSERT need not match the table's own column order, which
            ' is what ElaboraQSO relies on when it reads fields by position.
            sqlinsert = sqlinsert + "LogOnline"
            sqlinsert = sqlinsert + ") VALUES ("
            sqlinsert = sqlinsert + CTsql(q.MYCALL) + ","
            sqlinsert = sqlinsert + CTsql(q.LOGNAME) + ","
            sqlinsert = sqlinsert + CTsql(q.MyLocator) + ","
            sqlinsert = sqlinsert + CTsql(q.CALLSIGN) + ","
            sqlinsert = sqlinsert + DTsql(q.DATAUTC_ON) + ","
            sqlinsert = sqlinsert + DTsql(q.DATAUTC_OFF) + ","
            sqlinsert = sqlinsert + CTsql(q.MODO) + ","
            sqlinsert = sqlinsert + CTsql(q.BANDA) + ","
            sqlinsert = sqlinsert + CTsql(q.QTH) + ","
            sqlinsert = sqlinsert + CTsql(q.NAMEOM.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.RSTr.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.RSTs.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.QSL_MANAGER.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.COMMENT.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.LOCATOR.Trim) + ","
            sqlinsert = sqlinsert + CTsql(q.PROPAGAZIONE) + ","
            sqlinsert = sqlinsert + CTsql(q.PWR) + ","
            sqlinsert = sqlinsert + CTsql(q.FREQ) + ","
            sqlinsert = sqlinsert + CTsql(q.SATNAME) + ","
            sqlinsert = sqlinsert + CTsql(q.SATMODE) + ","
            sqlinsert = sqlinsert + CTsql(q.Operatore) + ","
            ' LogOnline is appended as a bare literal rather than through CTsql; ElaboraQSO later
            ' reads it back with Boolean.TryParse.
            sqlinsert = sqlinsert & CStr(q.LogOnline) & ")"
            ' A failed insert is tried once more after half a second, and the result of that
            ' second attempt is not checked.
            If ExecSqlOnDBLog(sqlinsert) <> ClassBBlogger.SqlState.ExecSqlOK Then
                Thread.Sleep(500)
                ExecSqlOnDBLog(sqlinsert)
            End If

            ' The form is reset for the next contact and the grid is reloaded so the new pending
            ' row shows up.
            RefreshForNewQso()
            LoadGrid()

        Catch ex As Exception
            MsgBox(ModuleGlobal.BBL.GetResource("MsgDataNOsaved") & ":" & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Three fixed UDP slots (0 to 2) are checked in turn, and the QSO is sent to each one whose
    ''' InvioAttivo is set, using that slot's address, port, format and note.
    ''' </summary>
    Sub InviaAdUdpAttivi(ByVal q As ClassBBlogger.QSOLOG)
        If qsoudp(0).InvioAttivo Then
            BBL.InviaQSOUDP(qsoudp(0).ip, qsoudp(0).port, qsoudp(0).formato, qsoudp(0).note, q)
        End If
        If qsoudp(1).InvioAttivo Then
            BBL.InviaQSOUDP(qsoudp(1).ip, qsoudp(1).port, qsoudp(1).formato, qsoudp(1).note, q)
        End If
        If qsoudp(2).InvioAttivo Then
            BBL.InviaQSOUDP(qsoudp(2).ip, qsoudp(2).port, qsoudp(2).formato, qsoudp(2).note, q)
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click

        If MessageBox.Show(ModuleGlobal.BBL.GetResource("QARTestSvuotaBuffer"), "Fast QSO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If
        ' WHERE 1=1 matches every row, so after confirmation the whole pending table is emptied,
        ' including rows marked with errors.
        Dim sqlcancellaQsoLogPending = String.Format("DELETE FROM {0} WHERE 1=1", tableName)
        ExecSqlOnDBLog(sqlcancellaQsoLogPending)
        LoadGrid()

    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        LogInDB()

    End Sub

    ''' <summary>
    ''' When the on time is locked, the off time follows the current UTC clock; otherwise it is set
    ''' one minute after the on time, e.g. 14:30 gives 14:31.
    ''' </summary>
    Private Sub TimePicker_ValueChanged(sender As Object, e As EventArgs) Handles TimePicker.ValueChanged
        If timeOnBloccato Then
            TimePicker2.Value = Now().ToUniversalTime
        Else
            TimePicker2.Value = TimePicker.Value.AddMinutes(1)
        End If
    End Sub

    Private Sub BtnDate_Click(sender As Object, e As EventArgs) Handles BtnDate.Click
        ' The first click switches to manual time and marks the button red with "M"; the next
        ' click clears both the manual and the WSJT time flags.
        If Not timeManuale Then
            BtnDate.BackColor = Color.Red
            BtnDate.Text = "M"
            timeManuale = True
        Else
            timeManuale = False
            timeOnWsjt = False
        End If

    End Sub

    ''' <summary>
    ''' Row colour comes from the RESULT cell: yellow when it contains ERROR, lime for any other
    ''' non-blank text, and the grid default when it is blank.
    ''' </summary>
    Private Sub grdView1_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles grdView1.RowPrePaint
        Dim row = grdView1.Rows(e.RowIndex)

        Dim result As String = row.Cells("RESULT").Value.ToString
        If Not String.IsNullOrWhiteSpace(result) Then
            If result.Contains("ERROR") Then
                row.DefaultCellStyle.BackColor = Color.Yellow
            Else
                row.DefaultCellStyle.BackColor = Color.Lime
            End If
        Else
            row.DefaultCellStyle.BackColor = grdView1.DefaultCellStyle.BackColor
        End If
    End Sub

    Private Sub grdView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles grdView1.UserDeletingRow
        ' The grid never removes the row by itself. After confirmation the record is deleted from
        ' the table by its ID, and the grid is rebuilt from the table.
        e.Cancel = True
        If MessageBox.Show(ModuleGlobal.BBL.GetResource("QARTestEliminaQSO"), "Fast QSO - " & ModuleGlobal.BBL.GetResource("String37"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        Try
            Dim id As Integer = Convert.ToInt32(e.Row.Cells("ID").Value)
            CancellaRecord(id)
            LoadGrid()
        Catch

        End Try
    End Sub

    Private Sub CancellaRecord(id As Integer)
        Try
            Dim sqlcancellaQsoLogPending = String.Format("DELETE FROM {0} WHERE ID={1}", tableName, id)
            ExecSqlOnDBLog(sqlcancellaQsoLogPending)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Stores a result text on a pending row. Any non-empty result keeps the row out of the queue
    ''' because the reader only picks rows with a blank or null RISULTATO; single quotes are doubled
    ''' so the text fits in the SQL literal, e.g. O'X becomes O''X.
    ''' </summary>
    Private Sub SegnaRecordBad(id As Integer, res As String)
        Try
            Dim sqlSegnaQsoLogPending = String.Format("UPDATE {0} SET RISULTATO='{1}' WHERE ID={2}", tableName, Replace(res, "'", "''"), id)
            ExecSqlOnDBLog(sqlSegnaQsoLogPending)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Worker loop that runs until an abort is requested on sendQSOThread. Any exception clears
    ''' flagElabora and ends the loop, so polling stops until the thread is started again.
    ''' </summary>
    Private Sub sendQSO()
        Dim wattesa As Integer = 5
        Try
            Do Until sendQSOThread.ThreadState = System.Threading.ThreadState.AbortRequested
                Thread.Sleep(1000)
                If Not flagElabora Then
                    LeggiTabellaQsoDaInviare()
                    Thread.Sleep(wattesa)
                    ' An empty rowContent means no row was waiting; it is cleared after processing
                    ' so the same string is never handled twice.
                    If rowContent.Length > 0 Then
                        ElaboraQSO(rowContent)
                        LoadGrid()
                        rowContent = ""
                    End If
                End If
            Loop

        Catch ex As System.Threading.ThreadAbortException
            flagElabora = False
        Catch ex As Exception
            flagElabora = False
        End Try
    End Sub

    ''' <summary>
    ''' Takes the oldest unprocessed row by DATAORA. rowContent is emptied before reading, so no row
    ''' (or a failure after that point) leaves it empty.
    ''' </summary>
    Private Sub LeggiTabellaQsoDaInviare()
        Try

            OpenConnToDBLog()
            Dim sql As String = String.Format("Select TOP 1 *  FROM {0} WHERE TRIM(RISULTATO)='' OR RISULTATO IS NULL ORDER BY DATAORA", tableName)
            Using objcmd1 As New OleDbCommand(sql, objconDB), objDReader As OleDbDataReader = objcmd1.ExecuteReader()
                rowContent = ""
                If objDReader.Read() Then

                    Dim rowitem As String
                    ' Join all the columns of the row
                    Dim i As Integer
                    For i = 0 To objDReader.FieldCount - 1
                        rowitem = objDReader(i).ToString
                        ' Every value is trimmed and followed by " | ", so a row of N columns
                        ' splits back into N+1 parts, the last one empty, and a separator inside a
                        ' value would shift every later index.
                        rowContent = rowContent & rowitem.Trim & " | "
                    Next i
                End If
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Indexes into parti follow the pending table's column order, with the record ID at 0.
    ''' flagSalva stays True only while nothing has been reported, and only then is the pending row
    ''' deleted at the end.
    ''' </summary>
    Private Sub ElaboraQSO(qso As String)
        Try
            flagElabora = True
            Dim flagSalva As Boolean = True
            Dim idRec As Integer
            Dim dataon As Date
            Dim dataoff As Date
            Dim call1 As Object = ""
            Dim nameom As Object = ""
            Dim qth As Object = ""
            Dim strRit As Object
            Dim logonline As Boolean = False

            Dim np As String = " | "
            Dim parti() As String = qso.Split(New String() {np}, StringSplitOptions.None)
            ' A non-numeric ID leaves idRec at 0, which passes this check; only a negative value
            ' stops processing.
            Int32.TryParse(parti(0), idRec)
            If idRec < 0 Then
                flagElabora = False
                Exit Sub
            End If
            Boolean.TryParse(parti(21), logonline)
            dataon = CDate(parti(3))  ' dataora
            dataoff = CDate(parti(15))  ' dataoff
            call1 = parti(4)     ' nominativo
            nameom = parti(10)
            qth = parti(11)

            ScriviMsgThreadOut(BBL.GetResource("QARTestSalva") & dataon & " -> " & call1)

            Dim q As New ClassBBlogger.QSOLOG
            ClearQSO(q, ModuleGlobal.VistaLogOM)

            strRit = TextCallDxcc(CStr(call1), dataon)
            ' Any non-blank answer is stored as an ERROR. "NO DXCC" stops the save outright; other
            ' messages still let the QSO be saved but keep the pending row.
            If Not String.IsNullOrWhiteSpace(CStr(strRit)) Then
                SegnaRecordBad(idRec, "ERROR: " + strRit)


                ' SCRIVI RISULTATO
                If strRit = "NO DXCC" Then
                    ScriviMsgThreadOut(dataon & " -> " & call1 & " : " & BBL.GetResource("QARTestNoSalvato"))
                    flagElabora = False
                    Exit Sub
                Else
                    flagSalva = False
                End If
            End If

            q.MYCALL = parti(1)
            q.LOGNAME = parti(2)
            q.MyLocator = parti(20)
            q.CALLSIGN = CStr(call1)
            q.CODEDXCC = nDxcc.CODEDXCC
            q.DXCC = nDxcc.COUNTRY
            q.WAC = nDxcc.CONT
            q.WPX = nDxcc.WPX
            q.WAZ = nDxcc.CQ_ZONE
            q.ITU = nDxcc.ITU_ZONE
            q.EURA = nDxcc.EURA
            q.DATAUTC_ON = New Date(dataon.Year, dataon.Month, dataon.Day, dataon.Hour, dataon.Minute, dataon.Second)
            q.DATAUTC_OFF = New Date(dataoff.Year, dataoff.Month, dataoff.Day, dataoff.Hour, dataoff.Minute, dataoff.Second)
            q.ID_PFX = nDxcc.ID_PREF
            q.MODO = parti(7)
            q.FREQ = parti(9)
            q.BANDA = parti(8)
            q.RSTs = parti(5)
            q.RSTr = parti(6)
            q.COMMENT = parti(12)
            q.QSLs = BBL.QslsDefault
            q.QSLr = "N"
            q.eQslr = "N"
            q.eQsls = "N"
            q.LotwQslr = "N"
            q.LotwQsls = "N"
            q.PWR = parti(19)
            q.QSL_MANAGER = parti(13)
            q.IOTA_GROUP = String.Empty
            q.NAMEOM = CStr(nameom)
            q.QTH = CStr(qth)
            q.LOCATOR = parti(14)
            q.PROPAGAZIONE = parti(16)
            q.SATNAME = parti(17)
            q.SATMODE = parti(18)
            q.Operatore = parti(23)

            strRit = CheckDoubleQsoTh(CStr(call1), q.MODO, q.BANDA, nDxcc.CODEDXCC, dataon)
            ' Same pattern for the duplicate check: "DUPE" stops the save, while any other message
            ' is recorded and only keeps the pending row.
            If Not String.IsNullOrWhiteSpace(CStr(strRit)) Then
                SegnaRecordBad(idRec, "ERROR: " + strRit)
                If strRit = "DUPE" Then
                    ScriviMsgThreadOut(dataon & " -> " & call1 & " : " & BBL.GetResource("QARTestNoSalvato"))
                    flagElabora = False
                    Exit Sub
                Else
                    flagSalva = False
                End If

            End If
            strRit = AW.GetAllReferenceOfThisCall(q, False, Nothing, False, False, ModuleGlobal.UsaQRZ, ModuleGlobal.UsaHamQth)
            ' Any reference message other than one containing MULTI becomes "CHECK REF". It is
            ' written only if no earlier error was recorded, so the first stored result is kept.
            If Not String.IsNullOrWhiteSpace(CStr(strRit)) Then
                If Not strRit.Contains("MULTI") Then
                    strRit = "CHECK REF"
                End If
                If flagSalva Then
                    SegnaRecordBad(idRec, CStr(strRit))
                End If
                flagSalva = False
            End If
            ' A locator from the lookup replaces the typed one only when it lies in the same
            ' four-character square. Example: typed JN45, lookup JN61AB keeps JN45, while lookup
            ' JN45AB is kept. The length checks ensure both strings have at least four characters
            ' before Substring.
            If q.LOCATOR <> parti(14) And parti(14).Length > 3 Then
                q.LOCATOR = q.LOCATOR.ToUpper
                parti(14) = parti(14).ToUpper
                If q.LOCATOR.Length > parti(14).Length AndAlso q.LOCATOR.Substring(0, 4) <> parti(14).Substring(0, 4) Then
                    q.LOCATOR = parti(14)
                End If
            End If
            ' The distance is calculated only after the locator is settled; typed name and QTH
            ' then win over any looked-up values.
            CalcolaQRB(q)
            If Not String.IsNullOrWhiteSpace(CStr(qth)) Then
                q.QTH = CStr(qth)
            End If
            If Not String.IsNullOrWhiteSpace(CStr(nameom)) Then
                q.NAMEOM = CStr(nameom)
            End If

            If BBL.WriteNewQso(q, False, False, False) = ClassBBlogger.SqlState.ExecSqlOK Then
                ' Online uploads run only when the write produced a positive record ID, each one
                ' gated by its own settings in VistaLogOM.
                If q.ID > 0 Then
                    If VistaLogOM.CodeHRDNet <> "" And VistaLogOM.UsaHrdlog = "Y" Then
                        InviaQsoHrdNet(q)
                    End If
                    If VistaLogOM.ENZOUSER <> "" And VistaLogOM.UsaENZOLOG = "Y" Then
                        If VistaLogOM.ENZOUSER.Contains("-") Then
                            InviaQsoEnzoLog(q)
                        End If
                    End If
                    If VistaLogOM.ClubLogMail <> "" And VistaLogOM.ClubLogPSW <> "" And VistaLogOM.UsaCLUBLOG = "Y" Then
                        InviaQsoClubLog(q)
                    End If
                    If VistaLogOM.EQSLPSW <> "" And VistaLogOM.EQSLUSER <> "" And VistaLogOM.UsaEQSLLOG = "Y" Then
                        strRit = LeggeFileIniBBlogger("MainConfiguration", "EqslMessage")
                        ' A successful eQSL upload is recorded on the saved QSO; a failure marks
                        ' the pending row and keeps it.
                        If ClassWeb.InvioDatiEQSL(q, CStr(strRit), False) = invioRet.INVIATO Then
                            q.eQsls = "Y"
                            q.ClubLogQslr = "N"
                            BBL.Aggiornamento_EQSL_LOTW(True, True, q.ID, "Y", "N", "", "", False, q.ClubLogQslr, #1/1/1900#, #1/1/1900#, True)
                        Else
                            SegnaRecordBad(idRec, "eQSL NOT SEND")
                            flagSalva = False
                        End If
                    End If
                    If flagSalva Then
                        CancellaRecord(idRec)
                    End If
                    ScriviMsgThreadOut("")
                    AggiornaMainLog(q)
                Else
                    SegnaRecordBad(idRec, "ERROR: " & BBL.GetResource("QARTestErrWrite"))
                    ScriviMsgThreadOut(dataon & " -> " & call1 & " : " & BBL.GetResource("QARTestNoSalvato"))
                    flagSalva = False
                End If
                ' UDP targets receive the QSO whenever WriteNewQso reports success, even if the
                ' record ID was not positive; the outer else branch below sends them as well after
                ' a failed write.
                InviaAdUdpAttivi(q)
                If flagSalva Then
                    CancellaRecord(idRec)
                End If
                flagElabora = False
                ScriviMsgThreadOut("")
            Else
                InviaAdUdpAttivi(q)
                SegnaRecordBad(idRec, "ERROR: " & BBL.GetResource("QARTestErrWrite"))
                ScriviMsgThreadOut(dataon & " -> " & call1 & " : " & BBL.GetResource("QARTestNoSalvato"))
                flagElabora = False
            End If

        Catch ex As Exception
            ScriviMsgThreadOut(BBL.GetResource("QARTestErrWrite") & " " & ex.Message)
            flagElabora = False

        End Try
    End Sub

    ''' <summary>
    ''' Raises UpdateGridLog on the UI thread. Invoke blocks the worker until the handler returns,
    ''' and errors are swallowed so they cannot stop the loop.
    ''' </summary>
    Public Sub AggiornaMainLog(q As ClassBBlogger.QSOLOG)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of ClassBBlogger.QSOLOG)(AddressOf AggiornaMainLog), q)
            Else
                RaiseEvent UpdateGridLog(q)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Status text written from the worker thread; the call is marshalled to the UI thread and an
    ''' empty string clears the box.
    ''' </summary>
    Public Sub ScriviMsgThreadOut(msg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(AddressOf ScriviMsgThreadOut), msg)
            Else
                txtMsgOut.Text = msg
            End If
        Catch
        End Try
    End Sub


End Class
