' Bridges the QSO form to an external helper process through files in the temp folder's WSJT_I
' directory: starting it clears old files and launches the helper, and stopping it writes a
' close-request file. A polling routine, gated by the shared timerWsjtx flag, reads each new
' pipe-separated record into the late-bound wsjtxClass object. It then copies the record's fields
' into the form's controls. Records of type 1 fill the live contact fields, while type 5 also
' fills times, reports, power and satellite data and can write the contact to the database. The
' letta field tells whether a record is loaded and is reset to 0 once handled.
Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

    'dim per logging automatico wsjt_x
    Public Shared wsjtxClass As Object = New WSJTXQso

    ''' <summary>
    ''' Persists the auto-save choice as "1" or "0" under the WSJT_I section so it survives a
    ''' restart.
    ''' </summary>
    Private Sub chkWsjtxAutoSave_Click(sender As Object, e As EventArgs) Handles chkWsjtxAutoSave.Click
        If chkWsjtxAutoSave.Checked = True Then
            ScriviFileIniBBlogger("WSJT_I", "WSJT-XAutoSave", "1")
        Else
            ScriviFileIniBBlogger("WSJT_I", "WSJT-XAutoSave", "0")
        End If
    End Sub

    Private Sub chkWsjtx_Click(sender As Object, e As EventArgs) Handles chkWsjtx.Click
        Me.Cursor = Cursors.WaitCursor
        If chkWsjtx.Checked = True Then
            AvviaWsjtx()
            ' AvviaWsjtx may untick the box itself (first-run setup, failed launch or exception),
            ' so the saved value follows the box's state after the call, not the user's click.
            If chkWsjtx.Checked = True Then ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "1") Else ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
        Else
            FermaWsjtx()
            ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prepares the exchange directory and removes leftover data and close-request files, so stale
    ''' data is not parsed and the helper does not see an old close request.
    ''' </summary>
    Private Sub AvviaWsjtx()
        Try
            If IO.Directory.Exists(IO.Path.GetTempPath & "WSJT_I") = False Then
                IO.Directory.CreateDirectory(IO.Path.GetTempPath & "WSJT_I") 'verifico la directory e la creo se non esiste
            End If
            If IO.File.Exists(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp") = True Then
                IO.File.Delete(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp") 'cancello eventuali file presenti 
            End If
            If IO.File.Exists(IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp") = True Then
                IO.File.Delete(IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp")
            End If
            ' An empty "Modo" setting means setup has never been done: the setup dialog opens and
            ' the box is left unticked, so the user must tick it again once setup is finished.
            If String.IsNullOrWhiteSpace(LeggeFileIniBBLogger("WSJT_I", "Modo")) = True Then 'l'utente non ha mai utilizzato la connessione wsjt-i, effettuo il setup
                Dim frm As New FormSetWsjt_i
                frm.ShowDialog()
                chkWsjtx.Checked = False
                Exit Sub
            End If
            wsjtxClass.letta = 0 ' senza questo keepalive dalla classe riporta i valori della mia interrogazione precedente
            ' On a failed launch the feature is switched off and the off state is saved at once.
            If AvviaWsjt_iExe() = False Then
                chkWsjtx.Checked = False
                ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
                Exit Sub
            End If
            ' The timer flag is raised only after the launch succeeds, so polling never runs
            ' against a helper that is not running.
            gpWsjtx.BackColor = Color.PaleGreen
            chkWsjtx.Checked = True
            chkWsjtxAutoSave.Visible = True
            timerWsjtx = True 'rende attivo il timer
        Catch ex As Exception
            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
            chkWsjtxAutoSave.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Lowers the timer flag first so no poll runs during shutdown, then writes the "Chiudi" file
    ''' that the helper is expected to watch. Errors are swallowed, so the UI reset is skipped if
    ''' the write fails.
    ''' </summary>
    Private Sub FermaWsjtx()
        Try
            timerWsjtx = False
            wsjtxClass.letta = 0
            IO.File.WriteAllText(IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp", "Chiudi")
            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
            chkWsjtxAutoSave.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fields by index: 0 record type, 1 start, 2 end, 3 frequency, 4 mode, 5 call, 6 locator, 7
    ''' report sent, 8 report received, 9 id, 10 power, 11 comments, 12 propagation, 13 satellite,
    ''' 14 satellite mode. Fewer than 8 fields leaves letta at 0, so the record is ignored.
    ''' </summary>
    Private Sub CaricaWsjtxClass(s As String)
        Try
            wsjtxClass.letta = 0
            'carica la classe wsjtx
            ' prima di caricare i dati, in ingresso arriva una stringa dove i dati sono 
            ' separati da | 
            Dim datiWsjt As String() = s.Split("|")
            If datiWsjt.Length < 8 Then
                Exit Sub
            End If
            If datiWsjt(0).Trim = "1" Or datiWsjt(0).Trim = "5" Then
                ' letta is set from the type field, which is how the caller knows a record of type
                ' 1 or 5 was loaded.
                Short.TryParse(datiWsjt(0), wsjtxClass.letta)
                wsjtxClass.fr = 0
                Long.TryParse(datiWsjt(3), wsjtxClass.fr)
                wsjtxClass.modo = datiWsjt(4)
                wsjtxClass.nominativo = datiWsjt(5)
                wsjtxClass.loc = datiWsjt(6)
                wsjtxClass.rptSend = datiWsjt(7)
                If datiWsjt.Length > 9 Then wsjtxClass.id = datiWsjt(9) Else wsjtxClass.id = "" 'per avere Wsjtx version 2.x x id
            End If
            ' Type 5 needs at least 15 fields. A shorter record throws here, and the catch resets
            ' letta to 0, so the whole record is dropped even though the common fields were
            ' already set.
            If datiWsjt(0).Trim = "5" Then
                wsjtxClass.inizio = datiWsjt(1)
                wsjtxClass.fine = datiWsjt(2)
                wsjtxClass.rptrx = datiWsjt(8)
                wsjtxClass.txpower = datiWsjt(10)
                wsjtxClass.comments = datiWsjt(11)
                wsjtxClass.propagazione = datiWsjt(12)
                wsjtxClass.satellite = datiWsjt(13)
                wsjtxClass.satmodo = datiWsjt(14)
            End If
        Catch ex As Exception
            wsjtxClass.letta = 0
        End Try
    End Sub

    ''' <summary>
    ''' Runs only on odd seconds and only when a data file exists. Both early exits happen before
    ''' the timer flag is lowered, so polling continues.
    ''' </summary>
    Private Sub timerWsjtxSub()
        Try
            If Date.Now.Second Mod 2 = 0 Then
                Exit Sub
            End If
            If IO.File.Exists(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp") = False Then
                Exit Sub
            End If
            Dim isValido As Boolean = True
            ' Every later exit path, including the catch, raises the flag again; a new path that
            ' forgets this would stop polling for good.
            timerWsjtx = False 'disattivo il tempo mentre carico i dati
            Dim datiTemp As String = IO.File.ReadAllText(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
            If String.IsNullOrWhiteSpace(datiTemp) = True Then
                IO.File.Delete(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
                timerWsjtx = True
                Exit Sub
            End If
            ' The last handled record is kept as wsjt_i_pre.tmp. An identical new file is a repeat
            ' and is deleted unprocessed; otherwise the old copy is removed so the Move below does
            ' not fail on an existing target.
            If IO.File.Exists(IO.Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp") = True Then
                If IO.File.ReadAllText(IO.Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp") = datiTemp Then 'giusto wsjt_i ha un solo tmp 
                    IO.File.Delete(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
                    timerWsjtx = True
                    Exit Sub
                Else
                    IO.File.Delete(IO.Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp")
                End If
            End If
            IO.File.Move(IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp", IO.Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp")
            'Carica il file circolare che dovrebbe essere sempre aggiornato dall'esterno 
            CaricaWsjtxClass(datiTemp)
            If wsjtxClass.letta = 1 Or wsjtxClass.letta = 5 Then
                If String.IsNullOrWhiteSpace(wsjtxClass.id) = False Then chkWsjtx.Text = wsjtxClass.id
                ' A changed call sets Modified and runs FindDataCall, so the lookup runs only when
                ' the call differs.
                If wsjtxClass.nominativo <> TextCall.Text Then
                    TextCall.Text = wsjtxClass.nominativo
                    TextCall.Modified = True
                    FindDataCall(False, False)
                End If
                If CmbModo.Text <> wsjtxClass.modo Then CmbModo.Text = wsjtxClass.modo
                ' A frequency of 0 (missing or unparsable) leaves the field alone. The band
                ' routine gets the raw value, and only when the converted text differs.
                If wsjtxClass.fr > 0 Then
                    datiTemp = ConvertiFrequenza(wsjtxClass.fr)
                    If datiTemp <> TextFreq.Text Then
                        TraslateFreqBKT(wsjtxClass.fr)
                        TextFreq.Text = datiTemp

                    End If
                End If
                CmbRsts.Text = CovertiRstFT(wsjtxClass.rptSend)
                If String.IsNullOrWhiteSpace(wsjtxClass.loc) = False Then
                    If wsjtxClass.loc <> TextLOC.Text Then
                        ' A longer locator already in the box is kept when it starts with the
                        ' incoming one: "AB12CD" stays when "AB12" arrives, but "AB13" replaces it
                        ' and runs ElaboraLocator.
                        If TextLOC.TextLength >= wsjtxClass.loc.Length Then
                            'Segnale arrivato da altro destinatario deve ricreare la copia
                            Dim tmText As String = TextLOC.Text.Substring(0, wsjtxClass.loc.Length)
                            If tmText <> wsjtxClass.loc Then
                                TextLOC.Text = wsjtxClass.loc
                                ElaboraLocator()
                            End If
                        Else
                            TextLOC.Text = wsjtxClass.loc
                            ElaboraLocator()
                        End If
                        ' If locator processing left the box blank, the received value is put
                        ' back, then upper-cased.
                        If String.IsNullOrWhiteSpace(TextLOC.Text) = True Then TextLOC.Text = wsjtxClass.loc
                        TextLOC.Text = TextLOC.Text.ToUpper
                    End If
                End If
                Me.Refresh()
            End If
            ' timeOnWsjt, the red button and "M" mark that the times came from the record. The
            ' flag is cleared after an auto-save log, or by an exception.
            If wsjtxClass.letta = 5 Then
                timeOnWsjt = True
                BtnDate.BackColor = Color.Red
                BtnDate.Text = "M"
                Dim A As Integer
                Dim B As Integer
                Dim G As Integer
                Dim H As Integer
                Dim M As Integer
                Dim N As Integer
                ' Times are read by fixed positions 0-3, 5-6, 8-9, 11-12, 14-15 and 17-18, a
                ' year-month-day hour-minute-second layout with any one-character separators. A
                ' short string or an invalid date throws, and the catch drops the record.
                Integer.TryParse(wsjtxClass.inizio.Substring(0, 4), A)
                Integer.TryParse(wsjtxClass.inizio.Substring(5, 2), B)
                Integer.TryParse(wsjtxClass.inizio.Substring(8, 2), G)
                Integer.TryParse(wsjtxClass.inizio.Substring(11, 2), H)
                Integer.TryParse(wsjtxClass.inizio.Substring(14, 2), M)
                Integer.TryParse(wsjtxClass.inizio.Substring(17, 2), N)
                Dim dataPartenza As New Date(A, B, G, H, M, N)
                DatePicker.Value = dataPartenza
                TimePicker.Value = dataPartenza
                Integer.TryParse(wsjtxClass.fine.Substring(0, 4), A)
                Integer.TryParse(wsjtxClass.fine.Substring(5, 2), B)
                Integer.TryParse(wsjtxClass.fine.Substring(8, 2), G)
                Integer.TryParse(wsjtxClass.fine.Substring(11, 2), H)
                Integer.TryParse(wsjtxClass.fine.Substring(14, 2), M)
                Integer.TryParse(wsjtxClass.fine.Substring(17, 2), N)
                Dim dataFine As New Date(A, B, G, H, M, N)
                TimePicker2.Value = dataFine
                CmbRstr.Text = CovertiRstFT(wsjtxClass.rptRx)
                If String.IsNullOrWhiteSpace(wsjtxClass.txpower) = False Then
                    Dim tmPower As Decimal
                    Decimal.TryParse(wsjtxClass.txpower, tmPower)
                    If tmPower > 0 Then POWER.Value = tmPower
                End If
                If String.IsNullOrWhiteSpace(wsjtxClass.comments) = False Then TextComment.Text = wsjtxClass.comments
                CmbProp.Text = wsjtxClass.propagazione
                CmbSat.Text = wsjtxClass.satellite
                CmbSatmode.Text = wsjtxClass.satmodo
                Me.Refresh()
                'Logging In Database se c'è autosave
                If chkWsjtxAutoSave.Checked = True Then
                    'verifica che i tempi siano realistici
                    If Math.Abs(Date.Now.ToUniversalTime.Subtract(dataFine).TotalMinutes) > 30 Then
                        isValido = False
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        Me.Refresh()
                        ' The UI thread pauses half a second with a wait cursor after the repaint,
                        ' then logs.
                        System.Threading.Thread.Sleep(500)
                        LogInDB()
                        timeOnWsjt = False
                        Me.Cursor = Cursors.Default
                    End If

                End If
                'se il qso è di jtdx cerca di provare a riaggnaciare il programma
                If String.IsNullOrWhiteSpace(wsjtxClass.id) = False AndAlso wsjtxClass.id.ToString.ToUpper = "JTDX" Then 'se ha catturato un programma è solo andato in crash
                    ' When the id is "JTDX", the form waits two seconds and relaunches the helper;
                    ' if that fails, the feature is switched off and saved as off.
                    System.Threading.Thread.Sleep(2000)
                    If AvviaWsjt_iExe() = False Then
                        chkWsjtx.Checked = False
                        ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
                    End If
                End If
            End If
            If isValido = False Then
                MsgBox(BBL.GetResource("WsjtxVerificaQSO"), MsgBoxStyle.MsgBoxSetForeground, BBL.GetResource("WsjtxAttenzione"))
            End If
            wsjtxClass.letta = 0 ' indica che ho elaborato tutto e che il client può ricaricare la classe
            timerWsjtx = True
        Catch ex As Exception
            wsjtxClass.letta = 0 ' verifica se ci sono errori è meglio resettarla
            timerWsjtx = True
            timeOnWsjt = False
        End Try
    End Sub

    ''' <summary>
    ''' Pads two-character reports to three: "-5" becomes "-05", "7" becomes "+07", and "12" becomes
    ''' "+12"; any three-character input comes back unchanged.
    ''' </summary>
    Private Function CovertiRstFT(rst As String) As String
        'wsjtx propone rapporti addietro di 2 caratteri e devono diventare 3
        If String.IsNullOrWhiteSpace(rst) = True Then
            Return ""
        End If
        If rst.Length = 3 Then Return rst
        If rst.Substring(0, 1) <> "-" Then rst = "+" & rst
        If rst.Length = 3 Then Return rst
        ' Keeps only the sign and the first digit, so input longer than three characters after the
        ' sign step is cut: "1234" becomes "+01".
        rst = rst.Substring(0, 1) & "0" & rst.Substring(1, 1)
        Return rst
    End Function
End Class
