Imports System.Data.OleDb
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Members of ClassBBlogger that its callers use and the other pieces lack: the open windows,
''' the single QSO delete, the QSO sent by UDP, the e-mail, the manager.mdb look-ups, the
''' operator's own awards (MYAWARDS / LogMYAWARDS), the award credits read from a confirmation
''' file, and the ADIF exports for LoTW and HRDLog. New SQL takes its values as parameters (?).
''' </summary>
Partial Public Class ClassBBlogger

#Region "SQL con parametri"
    Private Shared Function Comando(ByVal conn As OleDbConnection, ByVal sql As String, ByVal values() As Object) As OleDbCommand
        If conn.State = ConnectionState.Closed Then conn.Open()
        Dim cmd As New OleDbCommand(sql, conn)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Function ExecSqlParametri(ByVal sql As String, ParamArray values() As Object) As SqlState
        Return ExecSqlParametriSu(ObjConDBLog, sql, values)
    End Function

    Private Function ExecSqlParametriSu(ByVal conn As OleDbConnection, ByVal sql As String, ByVal values() As Object) As SqlState
        Try
            Using cmd = Comando(conn, sql, values)
                cmd.ExecuteNonQuery()
            End Using
            Return SqlState.ExecSqlOK
        Catch ex As Exception
            Return SqlState.ExecSqlError
        End Try
    End Function

    Public Function TabellaParametri(ByVal sql As String, ParamArray values() As Object) As DataTable
        Return TabellaParametriSu(ObjConDBLog, sql, values)
    End Function

    Private Function TabellaParametriSu(ByVal conn As OleDbConnection, ByVal sql As String, ByVal values() As Object) As DataTable
        Dim dt As New DataTable
        Try
            Using cmd = Comando(conn, sql, values), rd = cmd.ExecuteReader()
                dt.Load(rd)
            End Using
        Catch ex As Exception
        End Try
        Return dt
    End Function
#End Region

#Region "Finestre aperte"
    ''' <summary>Closes the open QSO windows (QSO, fast QSO, SWL and expedition QSO).</summary>
    Public Sub ChiudiFinestraQSO()
        For Each nome In {"FormQSO", "FormQSOFast", "FormSwl", "FormExpedition"}
            CercaFormAperto(nome, Nothing, True)
        Next
    End Sub

    ''' <summary>
    ''' True when a window of that name is open; it is closed when chiudi is set, else brought to
    ''' the front.
    ''' </summary>
    Public Function CercaFormAperto(ByVal nome As String, ByVal nuovo As Form, ByVal chiudi As Boolean) As Boolean
        Dim f = TornaFormAperto(nome)
        If f Is Nothing OrElse f Is nuovo Then Return False
        If chiudi Then
            f.Close()
        Else
            f.WindowState = FormWindowState.Normal
            f.BringToFront()
            f.Activate()
        End If
        Return True
    End Function

    Public Function TornaFormAperto(ByVal nome As String) As Form
        For Each f As Form In Application.OpenForms
            If f.Name.Equals(nome, StringComparison.OrdinalIgnoreCase) OrElse f.GetType().Name.Equals(nome, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function
#End Region

#Region "QSO"
    ''' <summary>Deletes the QSO and its rows in the tables keyed on it.</summary>
    Public Function CancellaSingoloQso(ByVal id As Integer) As Boolean
        ExecSqlParametri("DELETE FROM eqsl WHERE eid=?", id)
        ExecSqlParametri("DELETE FROM qslbuffer WHERE idqso=?", id)
        ExecSqlParametri("DELETE FROM awdtable WHERE aidqso=?", id)
        ExecSqlParametri("DELETE FROM LogMYAWARDS WHERE idqso=?", id)
        ExecSqlParametri("DELETE FROM dxcc_vintage WHERE idqso=?", id)
        Return ExecSqlParametri("DELETE FROM mylog WHERE id=?", id) = SqlState.ExecSqlOK
    End Function

    ''' <summary>Sends the QSO by UDP to ip:port, as ADIF (formato 0) or N1MM contact XML (1).</summary>
    Public Sub InviaQSOUDP(ByVal ip As String, ByVal port As Integer, ByVal formato As Integer, ByVal note As String, ByVal q As QSOLOG)
        Try
            Dim testo As String
            If formato = 1 Then
                Dim x = New XElement("contactinfo",
                    New XElement("timestamp", q.DATAUTC_ON.ToString("yyyy-MM-dd HH:mm:ss")),
                    New XElement("mycall", q.MYCALL), New XElement("band", q.BANDA), New XElement("rxfreq", q.FREQ),
                    New XElement("txfreq", q.FREQ), New XElement("mode", q.MODO), New XElement("call", q.CALLSIGN),
                    New XElement("snt", q.RSTs), New XElement("rcv", q.RSTr), New XElement("gridsquare", q.LOCATOR),
                    New XElement("comment", If(note <> "", note, q.COMMENT)))
                testo = "<?xml version=""1.0"" encoding=""utf-8""?>" & x.ToString()
            Else
                testo = ClassWeb.AdifRecord(q)
            End If
            Using u As New UdpClient()
                Dim b = Encoding.UTF8.GetBytes(testo)
                u.Send(b, b.Length, ip, port)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Function UpdateEqslLotwRcvdChange(ByVal ParId As Integer, ByVal ParEqslR As String, ByVal ParLotwR As String) As SqlState
        Dim colonna = If(ParEqslR <> "", "eqslr", "lotwqslr")
        Dim valore = If(ParEqslR <> "", ParEqslR, ParLotwR)
        If TabellaParametri("SELECT idc FROM eqsl WHERE eid=?", ParId).Rows.Count > 0 Then
            Return ExecSqlParametri("UPDATE eqsl SET " & colonna & "=? WHERE eid=?", valore, ParId)
        End If
        Return ExecSqlParametri("INSERT INTO eqsl (eid," & colonna & ") VALUES (?,?)", ParId, valore)
    End Function

    ''' <summary>Marks the QSO as checked in the multi-DXCC review (DXCC_CHANGED), so it is not asked again.</summary>
    Public Function UpdateDateTableMultiDxcc(ByVal idQso As Integer) As Boolean
        If TabellaParametri("SELECT ID FROM DXCC_CHANGED WHERE IDQSO=?", idQso).Rows.Count > 0 Then
            Return ExecSqlParametri("UPDATE DXCC_CHANGED SET CHANGED='Y' WHERE IDQSO=?", idQso) = SqlState.ExecSqlOK
        End If
        Return ExecSqlParametri("INSERT INTO DXCC_CHANGED (IDQSO, CHANGED) VALUES (?, 'Y')", idQso) = SqlState.ExecSqlOK
    End Function

    ''' <summary>The text with the characters a file name cannot hold (and "/") as "_".</summary>
    Public Function NormalizeFileName(ByVal nome As String) As String
        For Each c In IO.Path.GetInvalidFileNameChars().Concat({"/"c, "\"c})
            nome = nome.Replace(c, "_"c)
        Next
        Return nome
    End Function
#End Region

#Region "Email"
    ''' <summary>Sends the mail with the sender's account; "" when sent, else the error text.</summary>
    Public Function InviaEmail(ByVal mittente As OM, ByVal destinatario As String, ByVal oggetto As String, ByVal corpo As String, ByVal allegato As String, ByVal timeout As Integer) As String
        Try
            Dim msg As New MimeKit.MimeMessage()
            msg.From.Add(New MimeKit.MailboxAddress(mittente.MYCALL & "", mittente.EMAIL))
            msg.To.Add(MimeKit.MailboxAddress.Parse(destinatario))
            msg.Subject = oggetto
            Dim bb As New MimeKit.BodyBuilder With {.HtmlBody = corpo}
            If allegato <> "" AndAlso IO.File.Exists(allegato) Then bb.Attachments.Add(allegato)
            msg.Body = bb.ToMessageBody()
            Using smtp As New MailKit.Net.Smtp.SmtpClient()
                smtp.Timeout = timeout
                Dim porta = If(mittente.EMAIL_PORT > 0, mittente.EMAIL_PORT, 587)
                smtp.Connect(mittente.EMAIL_SMTP, porta, If(String.Equals(mittente.EMAIL_SSL, "SSL", StringComparison.OrdinalIgnoreCase), MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.Auto))
                smtp.Authenticate(If(String.IsNullOrEmpty(mittente.EMAIL_USERNAME), mittente.EMAIL, mittente.EMAIL_USERNAME), mittente.EMAIL_PW)
                smtp.Send(msg)
                smtp.Disconnect(True)
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Manager (manager.mdb)"
    Public Function GetDataTableManager() As DataTable
        Return TabellaParametriSu(ObjConManager, "SELECT ID AS id, CALL AS callsign, MANAG AS manager, ANNO AS [year], INFO AS info, INFO2 AS notes FROM managers ORDER BY CALL", {})
    End Function

    ''' <summary>Adds the manager unless the same call, manager and year are there (ExecSqlDuplicate).</summary>
    Public Function CheckingManager(ByVal m As InfoManager) As SqlState
        If TabellaParametriSu(ObjConManager, "SELECT ID FROM managers WHERE CALL=? AND MANAG=? AND ANNO=?", {m.ManagerCall.ToUpper, m.Manager.ToUpper, m.ManagerYear}).Rows.Count > 0 Then Return SqlState.ExecSqlDuplicate
        Return ExecSqlParametriSu(ObjConManager, "INSERT INTO managers (CALL, MANAG, ANNO, INFO, INFO2) VALUES (?,?,?,?,?)", {m.ManagerCall.ToUpper, m.Manager.ToUpper, m.ManagerYear, m.ManagerInfo, m.ManagerNotes})
    End Function

    Public Function UpdateManager(ByVal m As InfoManager) As SqlState
        Return ExecSqlParametriSu(ObjConManager, "UPDATE managers SET CALL=?, MANAG=?, ANNO=?, INFO=?, INFO2=? WHERE ID=?", {m.ManagerCall.ToUpper, m.Manager.ToUpper, m.ManagerYear, m.ManagerInfo, m.ManagerNotes, m.IDManager})
    End Function

    Public Function DeleteFromManager(ByVal m As InfoManager) As SqlState
        Return ExecSqlParametriSu(ObjConManager, "DELETE FROM managers WHERE ID=?", {m.IDManager})
    End Function

    ''' <summary>The managers of the call, newest year first, joined by " / "; "" when none.</summary>
    Public Function SearchLocalManager(ByVal callsign As String) As String
        Dim dt = TabellaParametriSu(ObjConManager, "SELECT MANAG, ANNO FROM managers WHERE CALL=? ORDER BY ANNO DESC", {callsign.Trim.ToUpper})
        Return String.Join(" / ", dt.Rows.Cast(Of DataRow).Select(Function(r) r("MANAG").ToString).Distinct())
    End Function

    Public Function EsisteLocalManager(ByVal callsign As String) As Boolean
        Return SearchLocalManager(callsign) <> ""
    End Function

    ''' <summary>The manager of the call for the year of the QSO, else its newest one; "" when none.</summary>
    Public Function SearchAutoLocalManager(ByVal callsign As String, ByVal dataQso As Date) As String
        Dim dt = TabellaParametriSu(ObjConManager, "SELECT MANAG, ANNO FROM managers WHERE CALL=? ORDER BY ANNO DESC", {callsign.Trim.ToUpper})
        For Each r As DataRow In dt.Rows
            If r("ANNO").ToString = dataQso.Year.ToString Then Return r("MANAG").ToString
        Next
        Return If(dt.Rows.Count > 0, dt.Rows(0)("MANAG").ToString, "")
    End Function
#End Region

#Region "Callbook RADAMATO"
    ''' <summary>Opens the RADAMATO callbook database named in the settings (RadamatoPath).</summary>
    Public Sub Open_CALLBOOK_RADAMATO()
        Try
            If CALLBOOK_RADAMATO IsNot Nothing Then CALLBOOK_RADAMATO.Dispose()
            CALLBOOK_RADAMATO = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & LeggeFileIniBBLogger("MainConfiguration", "RadamatoPath") & ";")
            CALLBOOK_RADAMATO.Open()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "My awards"
    Public Function AddNewMyAwards(ByVal w As MY_AWARD) As SqlState
        If TabellaParametri("SELECT ID FROM MYAWARDS WHERE AWD_NAME=?", w.AWD_NAME).Rows.Count > 0 Then Return SqlState.ExecSqlDuplicate
        Dim r = ExecSqlParametri("INSERT INTO MYAWARDS (AWD_NAME, AWD_DESCRIPTION, AWD_DXCC, AWD_WWFF) VALUES (?,?,?,?)", w.AWD_NAME, w.AWD_DESCR, w.AWD_DXCC, w.ValidWWFF)
        LoadTableMyAwards()
        Return r
    End Function

    Public Function UpdateMyAwards(ByVal w As MY_AWARD) As SqlState
        Dim r = ExecSqlParametri("UPDATE MYAWARDS SET AWD_DESCRIPTION=?, AWD_DXCC=?, AWD_WWFF=? WHERE AWD_NAME=?", w.AWD_DESCR, w.AWD_DXCC, w.ValidWWFF, w.AWD_NAME)
        LoadTableMyAwards()
        Return r
    End Function

    ''' <summary>Deletes the award and its references in the log.</summary>
    Public Sub DeleteMyAwards(ByVal nome As String)
        ExecSqlParametri("DELETE FROM LogMYAWARDS WHERE AWD_NAME=?", nome)
        ExecSqlParametri("DELETE FROM MYAWARDS WHERE AWD_NAME=?", nome)
        LoadTableMyAwards()
    End Sub

    ''' <summary>Fills description, DXCC list and WWFF flag of the award named in w.</summary>
    Public Sub LoadInfoMyAwards(ByRef w As MY_AWARD)
        Dim dt = TabellaParametri("SELECT AWD_DESCRIPTION, AWD_DXCC, AWD_WWFF FROM MYAWARDS WHERE AWD_NAME=?", w.AWD_NAME)
        If dt.Rows.Count = 0 Then Return
        w.AWD_DESCR = dt.Rows(0)(0).ToString
        w.AWD_DXCC = dt.Rows(0)(1).ToString
        w.ValidWWFF = CInt(Val(dt.Rows(0)(2).ToString))
    End Sub

    ''' <summary>Sets the credit (AWD_GRANT) of the award reference of the QSO.</summary>
    Public Function SetCreditOnTableMyAWD(ByVal ma As MY_AWARD, ByVal idQso As Integer) As SqlState
        Return ExecSqlParametri("UPDATE LogMYAWARDS SET AWD_GRANT=? WHERE IDQSO=? AND AWD_NAME=? AND AWD_REF=?", ma.AWD_GRANT, idQso, ma.AWD_NAME, ma.AWD_REF)
    End Function

    ''' <summary>The description of the reference in the award's list (filesaward\award.xml); "" if none.</summary>
    Public Function GetDescriptionMyAward(ByVal award As String, ByVal riferimento As String) As String
        Try
            Dim p = IO.Path.Combine(Application.StartupPath, "filesaward", award & ".xml")
            If Not IO.File.Exists(p) Then Return ""
            Dim ds As New DataSet
            ds.ReadXml(p)
            For Each r As DataRow In ds.Tables(0).Rows
                If r("r").ToString.Equals(riferimento, StringComparison.OrdinalIgnoreCase) Then Return r("d").ToString
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function AddQsoInLogMyAwards(ByVal ma As MY_AWARD, ByVal idQso As Integer) As SqlState
        Return ExecSqlParametri("INSERT INTO LogMYAWARDS (IDQSO, AWD_NAME, AWD_REF, AWD_GRANT, LOGNAME) VALUES (?,?,?,?,?)", idQso, ma.AWD_NAME, ma.AWD_REF, If(ma.AWD_GRANT, ""), VistaLogOM.LOGNAME)
    End Function

    ''' <summary>Loads the QSO's own-award references into REF_MyAWD.</summary>
    Public Sub GetDataMyAwardsQSo(ByRef q As QSOLOG)
        q.REF_MyAWD = New List(Of MY_AWARD)
        For Each r As DataRow In TabellaParametri("SELECT AWD_NAME, AWD_REF, AWD_GRANT FROM LogMYAWARDS WHERE IDQSO=?", q.ID).Rows
            q.REF_MyAWD.Add(New MY_AWARD With {.IDQSO = q.ID, .AWD_NAME = r(0).ToString, .AWD_REF = r(1).ToString, .AWD_GRANT = r(2).ToString})
        Next
    End Sub

    ''' <summary>Writes the QSO's own-award references anew, keeping credits already given.</summary>
    Public Function UpdateQsoLogMyAward(ByVal q As QSOLOG) As SqlState
        If q.REF_MyAWD Is Nothing Then Return SqlState.ExecSqlOK
        Dim vecchi = TabellaParametri("SELECT AWD_NAME, AWD_REF, AWD_GRANT FROM LogMYAWARDS WHERE IDQSO=?", q.ID)
        ExecSqlParametri("DELETE FROM LogMYAWARDS WHERE IDQSO=?", q.ID)
        Dim stato = SqlState.ExecSqlOK
        For Each ma In q.REF_MyAWD
            If ma.AWD_REF = "" Then Continue For
            Dim prima = vecchi.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r(0).ToString = ma.AWD_NAME AndAlso r(1).ToString = ma.AWD_REF)
            If prima IsNot Nothing AndAlso String.IsNullOrEmpty(ma.AWD_GRANT) Then ma.AWD_GRANT = prima(2).ToString
            If AddQsoInLogMyAwards(ma, q.ID) <> SqlState.ExecSqlOK Then stato = SqlState.ExecSqlError
        Next
        Return stato
    End Function
#End Region

#Region "Crediti da file di conferma"
    ''' <summary>
    ''' Reads the confirmation file (references separated by lines, ";" "," or tabs), gives the
    ''' credit "A" to each QSO of the open log with a listed reference in the award's column,
    ''' adds the credited references to lista and writes them to the file nomeFile in the
    ''' program folder.
    ''' </summary>
    Private Sub SetCreditFromFile(ByVal award As String, ByVal percorso As String, ByVal lista As ArrayList, ByVal nomeFile As String)
        Try
            Dim refs = IO.File.ReadAllText(percorso).Split({vbCr, vbLf, ";", ",", vbTab}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim.ToUpper).Where(Function(s) s <> "").ToList()
            Dim dt = TabellaParametri("SELECT id, " & award & " FROM mylog WHERE logname=? AND " & award & " <> ''", VistaLogOM.LOGNAME)
            For Each r As DataRow In dt.Rows
                Dim rif = r(1).ToString.Trim.ToUpper
                If refs.Contains(rif) Then
                    SetCreditOnTableAWD(award, CInt(r(0)), "A", "", False)
                    If Not lista.Contains(rif) Then lista.Add(rif)
                End If
            Next
            IO.File.WriteAllLines(IO.Path.Combine(Application.StartupPath, nomeFile), lista.Cast(Of String))
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetCreditDAIInLog(ByVal percorso As String, ByVal lista As ArrayList, ByVal nomeFile As String)
        SetCreditFromFile("DAI", percorso, lista, nomeFile)
    End Sub
    Public Sub SetCreditDCIInLog(ByVal percorso As String, ByVal lista As ArrayList, ByVal nomeFile As String)
        SetCreditFromFile("DCI", percorso, lista, nomeFile)
    End Sub
    Public Sub SetCreditWFFInLog(ByVal percorso As String, ByVal lista As ArrayList, ByVal nomeFile As String)
        SetCreditFromFile("WFF", percorso, lista, nomeFile)
    End Sub
    Public Sub SetCreditWCAInLog(ByVal percorso As String, ByVal lista As ArrayList, ByVal nomeFile As String)
        SetCreditFromFile("WCA", percorso, lista, nomeFile)
    End Sub
#End Region

#Region "Export ADIF per LoTW e HRDLog"
    ''' <summary>
    ''' The plain ADIF export (no award field), the file format that LoTW (TQSL) and HRDLog take; the
    ''' "not sent" options leave out the QSOs whose eqsl row marks them sent to that service.
    ''' </summary>
    Public Sub ExportLogAdifLOTW(ByVal ParDate As String, ByVal ParLog As VISTALOG, ByVal FilePath As String, ByVal ParOptionEsport As EsportAdif, ByVal MultiSelect As ArrayList)
        If ParOptionEsport = EsportAdif.LOTW_NOT_SENT Then ParDate &= " AND (eqsl.lotwqsls IS NULL OR eqsl.lotwqsls<>'Y')"
        ExportLogAdifGeneric(ParDate, "", ParLog, FilePath, ParOptionEsport, MultiSelect)
    End Sub

    Public Sub ExportLogAdifHrdLog(ByVal ParDate As String, ByVal ParLog As VISTALOG, ByVal FilePath As String, ByVal ParOptionEsport As EsportAdif, ByVal MultiSelect As ArrayList)
        If ParOptionEsport = EsportAdif.HRDLOG_NOT_SENT Then ParDate &= " AND (eqsl.hrdnet IS NULL OR eqsl.hrdnet<>'Y')"
        ExportLogAdifGeneric(ParDate, "", ParLog, FilePath, ParOptionEsport, MultiSelect)
    End Sub

    ''' <summary>
    ''' The ADIF file of the open log's QSOs for the LoTW upload; ListOfIdQso receives each one's id,
    ''' prefixed "I" when it has no eqsl row yet and "U" when it has one (read back by the upload).
    ''' </summary>
    Public Sub CreateLogAdifLOTW(ByVal ParDate As String, ByVal ListOfIdQso As ArrayList, ByVal FilePath As String, ByVal ParOptionEsport As EsportAdif)
        Dim filtro = ParDate & If(ParOptionEsport = EsportAdif.LOTW_NOT_SENT, " AND (eqsl.lotwqsls IS NULL OR eqsl.lotwqsls<>'Y')", "")
        Dim ids As New ArrayList
        For Each r As DataRow In TabellaParametri("SELECT mylog.id, eqsl.eid FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE mylog.mycall=? AND mylog.logname=?" & filtro, VistaLogOM.MYCALL, VistaLogOM.LOGNAME).Rows
            ListOfIdQso.Add(If(IsDBNull(r(1)), "I", "U") & r(0))
            ids.Add(r(0))
        Next
        If ids.Count > 0 Then ExportLogAdifGeneric(ParDate, "", VistaLogOM, FilePath, ParOptionEsport, ids)
    End Sub
#End Region

End Class
