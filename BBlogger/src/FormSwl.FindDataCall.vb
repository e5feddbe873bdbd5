' Holds the QSO entry form logic that turns a typed callsign into a DXCC entity, fills the
' station, zone, locator and award fields, tidies the frequency, sets default reports by mode, and
' writes the contact to the log. Leaving the callsign box runs FindDataCall, which calls
' TextCallDxcc to store the chosen entity in the shared nDxcc field; LoadQsoLocal then copies the
' form into a QSOLOG that lookups and award controls fill in further. IDqso decides the path: zero
' means a new contact and positive means editing a stored one. It controls whether fields are
' cleared, whether defaults go to the configuration file, and whether LogInDB inserts or updates.
' LogInDB relies on the country label that TextCallDxcc fills.
Partial Public Class FormSwl
    Inherits Form

    ''' <summary>
    ''' Sends the current contact to eQSL after a yes/no prompt. An empty callsign returns before
    ''' any prompt is shown.
    ''' </summary>
    Private Sub BtnEqsl_Click(sender As Object, e As EventArgs) Handles BtnEqsl.Click

        Try
            If TextCall.Text = "" Then Return
            If MsgBox(BBL.GetResource("String70"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim objQso As New ClassBBlogger.QSOLOG
                ' The QSOLOG is built from what is on screen, so unsaved edits are what gets sent.
                LoadQsoLocal(objQso)

                ' Only an INVIATO result marks the sent combo "Y". Any other result leaves the
                ' form unchanged.
                If (ClassWeb.InvioDatiEQSL(objQso, "", True) = invioRet.INVIATO) Then
                    CmbEQslS.Text = "Y"
                    ' A stored contact has its eQSL status written to the database at once. A new
                    ' contact keeps it only in CmbEQslS until LogInDB copies it into eQsls.
                    If IDqso > 0 Then
                        BBL.Aggiornamento_EQSL_LOTW(True, True, IDqso, CmbEQslS.Text, CmbEQslr.Text, "", "", False, "N", #01/01/1900#, #01/01/1900#, True)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TextCall_KeyDown(sender As Object, e As KeyEventArgs) Handles TextCall.KeyDown


        If e.KeyCode = Keys.Enter Then
            ' Moving focus to TextCall2 makes TextCall lose focus, which triggers the lookup in
            ' TextCall_LostFocus.
            TextCall2.Select()
        End If

    End Sub

    Private Sub TextCall_LostFocus(sender As Object, e As EventArgs) Handles TextCall.LostFocus

        ' Modified is true only after the user edits the box. FindDataCall clears it, so leaving
        ' the box again without typing does not repeat the lookup.
        If TextCall.Modified Then FindDataCall(False)

    End Sub

    Private Sub TextFreq_KeyDown(sender As Object, e As KeyEventArgs) Handles TextFreq.KeyDown

        ' The key is suppressed whenever CheckNumericDigit returns True, so it never reaches the
        ' box.
        e.SuppressKeyPress = CheckNumericDigit(e)

        If e.KeyCode = Keys.Enter Then TextCall.Select()

    End Sub

    ''' <summary>
    ''' Compares the band of the typed frequency with the band of the frequency corrected for the
    ''' current mode and band, then keeps or replaces the typed value.
    ''' </summary>
    Private Sub TextFreq_Leave(sender As Object, e As EventArgs) Handles TextFreq.Leave

        Try

            ' Eseguo il controllo delle frequenze
            Dim sFrq As String = BBL.FrequencyToString(BBL.CorrectFrequency(TextFreq.Text, CmbModo.Text, CmbBanda.Text).ToString)
            Dim sFreq As String = BBL.FrequencyToString(TextFreq.Text)
            ' Val reads only the leading number and stops at the first character it cannot use.
            ' For example, "14.074abc" becomes 14.074.
            Dim sBand As String = BBL.FreqToBand(CSng(Val(sFrq)))
            Dim fBand As String = BBL.FreqToBand(CSng(Val(TextFreq.Text)))

            ' When both values fall in the same band, the typed frequency is kept and only
            ' reformatted.
            If sBand = fBand Then
                TextFreq.Text = sFreq
            Else
                ' When the typed frequency maps to no band, the corrected frequency replaces it.
                If fBand = "?" Or fBand = "" Then
                    TextFreq.Text = sFrq
                Else
                    ' Notifico l'anomalia 
                    TextFreq.Text = sFreq
                    ' When the two bands differ, the typed frequency wins, freqOk is set, and the
                    ' band combo switches to the typed band, but only if that band is one of its
                    ' items.
                    freqOk = True
                    For i As Int16 = 0 To CmbBanda.Items.Count - 1
                        If CmbBanda.Items.Item(i).ToString = fBand Then
                            CmbBanda.Text = fBand
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Mi salvo la frequenza relativa alla banda presente
            If IDqso = 0 Then
                ' The key is built from the band text, so band text X is stored under
                ' QsoDefaultFreqBandX. This happens only for a new contact.
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultFreqBand" & CmbBanda.Text, TextFreq.Text)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills the caller's QSOLOG from the callsign boxes, the other form fields and the current
    ''' nDxcc entity. Fields not listed here keep whatever the object already held.
    ''' </summary>
    Private Sub LoadQsoLocal(ByRef objQso As ClassBBlogger.QSOLOG)

        objQso.CALLSIGN = TextCall.Text.Trim
        objQso.CALLSIGN2 = TextCall2.Text.Trim
        objQso.CODEDXCC = nDxcc.CODEDXCC
        objQso.DXCC = nDxcc.COUNTRY
        objQso.WAC = nDxcc.CONT
        objQso.WPX = nDxcc.WPX
        objQso.WAZ = nDxcc.CQ_ZONE
        objQso.ITU = nDxcc.ITU_ZONE
        objQso.DATAUTC_ON = DatePicker.Value
        objQso.QTH = TextQth.Text
        objQso.ID_PFX = nDxcc.ID_PREF
        objQso.NAMEOM = TextNameOM.Text
        objQso.LOCATOR = TextLOC.Text
        objQso.EURA = nDxcc.EURA
        objQso.MODO = CmbModo.Text
        objQso.BANDA = CmbBanda.Text
        objQso.RSTs = CmbRsts.Text
        objQso.RSTr = CmbRstr.Text
        objQso.QSLr = CmbQslR.Text
        objQso.QSLs = CmbQslS.Text
        ' Val gives 0 for an empty or non-numeric distance.
        objQso.QRB = Val(Textqrb.Text)
        objQso.COMMENT = TextComment.Text
        objQso.IOTA_REF = TxtIota.Text

    End Sub

    ''' <summary>
    ''' Runs only when the callsign was edited. It saves the previous entity code, resolves the new
    ''' entity, builds a QSOLOG, checks for duplicates, lets the reference lookup fill the object,
    ''' then copies the results back to the form and the award controls. OptionQrz is passed
    ''' unchanged to that lookup.
    ''' </summary>
    Private Sub FindDataCall(ByVal OptionQrz As Boolean)
        Try

            If TextCall.Modified = True Then


                Dim objQso As New ClassBBlogger.QSOLOG
                ' Modified is cleared before any work, so a failure further down does not cause a
                ' new lookup on the next focus loss.
                TextCall.Modified = False
                If TextCall.Text <> String.Empty Then
                    Cursor = Cursors.WaitCursor

                    ' Name, QTH and locator are cleared only for a new contact. When editing, the
                    ' stored values stay until the lookup replaces them.
                    If IDqso = 0 Then

                        TextNameOM.Text = String.Empty
                        TextQth.Text = String.Empty
                        TextLOC.Text = String.Empty

                    End If

                    ' Stores the entity code from before TextCallDxcc replaces nDxcc, so the check
                    ' further down can tell whether the entity changed.
                    editQso.CODEDXCC = nDxcc.CODEDXCC

                    If TextCallDxcc() Then

                        LoadQsoLocal(objQso)

                        CheckDoubleQso()
                        aw.GetAllReferenceOfThisCall(objQso, True, Nothing, OptionQrz, False, UsaQRZ, UsaHamQth)


                        TextQth.Text = objQso.QTH
                        TextNameOM.Text = objQso.NAMEOM

                        ' If the lookup returns no locator, the entity's locator from nDxcc is
                        ' used instead.
                        If objQso.LOCATOR <> "" Then
                            TextLOC.Text = objQso.LOCATOR
                        Else
                            TextLOC.Text = nDxcc.LOCATOR
                        End If

                        ' controllo se un utente ha un invio telematico diretto LOTW o eQSL
                        CheckForUserLotwEqsl()

                        TxtIota.Text = objQso.IOTA_REF
                        ' Codes 6 and 110 take their zones from the looked-up object. Code 291
                        ' builds the time from two characters of the WAS reference starting at the
                        ' second one, so "XYZ" gives "YZ". Code 291 changes nothing when WAS is
                        ' empty.
                        Select Case nDxcc.CODEDXCC
                            Case 6, 110
                                TxtCQ.Text = CStr(objQso.WAZ)
                                TxtItu.Text = CStr(objQso.ITU)
                                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                                LblTimeDx.Visible = True
                            Case 291
                                If objQso.REF_AWD.WAS <> "" Then
                                    TxtCQ.Text = CStr(objQso.WAZ)
                                    TxtItu.Text = CStr(objQso.ITU)
                                    Dim arg = objQso.REF_AWD.WAS.Substring(1, 2)
                                    LblTimeDx.Text = "Local Station Time : " & aw.GetTIMEZONEUSA(nDxcc.CODEDXCC, arg)
                                    LblTimeDx.Visible = True
                                End If

                            Case Else
                                LblTimeDx.Visible = True
                                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                        End Select

                        PictFlag.Image = Nothing

                        ' The award controls are rebuilt only for a new contact or a changed
                        ' entity. Otherwise the existing entries stay and only the auto-found
                        ' references are added.
                        If editQso.CODEDXCC <> objQso.CODEDXCC Or IDqso = 0 Then
                            varAwards.ClearControl()
                            varAwards.LoadControlAward(objQso)
                        End If

                        varAwards.AssignAutoReferenceFound(objQso)

                        AggiornaAwards(objQso)

                        ' The flag name is an underscore followed by the code, so code 15 loads
                        ' "_15". Code zero leaves the image empty.
                        If nDxcc.CODEDXCC > 0 Then PictFlag.Image = BBL.LoadFlagCountry("_" & CStr(nDxcc.CODEDXCC))

                        LblTimeDx.Visible = True

                    End If
                End If

                'Evidenzio se si tratta di un corrispondente presente nel local manager
                CambiaColoreLocalManager(BBL.EsisteLocalManager(TextCall.Text))

            End If

            ' Focus moves on even when the callsign was not modified.
            TextCall2.Select()

        Catch ex As Exception
        End Try
        ' Sits outside the Try, so the wait cursor is reset even after an exception.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the award tab first and puts it back at index 2 only when the award panel has
    ''' controls. This keeps the tab from appearing twice.
    ''' </summary>
    Private Sub AggiornaAwards(ByVal arg As ClassBBlogger.QSOLOG)
        LblInfoSub.Text = varAwards.LoadLabelInfo(arg.CODEDXCC)

        TabLog.TabPages.Remove(TabAward)
        If varAwards.FlowAW.Controls.Count > 0 Then TabLog.TabPages.Insert(2, TabAward)
    End Sub

    ''' <summary>
    ''' Copies only non-empty or positive values from the object, so blanks in the source never
    ''' erase what the form already shows.
    ''' </summary>
    Private Sub AggiornaInfoQso(ByVal arg As ClassBBlogger.QSOLOG)

        If arg.LOCATOR <> "" Then TextLOC.Text = arg.LOCATOR
        If arg.QTH <> "" Then TextQth.Text = arg.QTH
        If arg.IOTA_REF <> "" Then TxtIota.Text = arg.IOTA_REF
        If arg.IOTA_GROUP <> "" Then LblIslandIota.Text = arg.IOTA_GROUP
        If arg.LOCATOR <> "" Then TextLOC.Text = arg.LOCATOR
        If arg.WAZ > 0 Then TxtCQ.Text = CStr(arg.WAZ)
        If arg.ITU > 0 Then TxtItu.Text = CStr(arg.ITU)

        LblInfoSub.Text = varAwards.LoadLabelInfo(arg.CODEDXCC)
        ' The switch uses nDxcc.CODEDXCC, not the object's code. For code 291 with no WAS
        ' reference the time label is hidden; entities other than 6, 110 and 291 leave the label
        ' as it was.
        Select Case nDxcc.CODEDXCC
            Case 6, 110
                TxtCQ.Text = CStr(arg.WAZ)
                TxtItu.Text = CStr(arg.ITU)
                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                LblTimeDx.Visible = True
            Case 291
                If arg.REF_AWD.WAS <> "" Then
                    Dim wasloc = arg.REF_AWD.WAS.Substring(1, 2)
                    LblTimeDx.Text = "Local Station Time : " & aw.GetTIMEZONEUSA(nDxcc.CODEDXCC, wasloc)
                    LblTimeDx.Visible = True
                Else
                    LblTimeDx.Visible = False
                End If

            Case Else
        End Select

        LblInfoSub.Text = varAwards.LoadLabelInfo(arg.CODEDXCC)

    End Sub

    ''' <summary>
    ''' Returns True only after exactly one entity has been chosen into nDxcc. The station labels
    ''' are cleared first, so a failed lookup leaves LblCountry empty, which makes LogInDB refuse to
    ''' save.
    ''' </summary>
    Private Function TextCallDxcc() As Boolean

        TextCallDxcc = False

        Try

            LblCO.Text = String.Empty
            LblCountry.Text = String.Empty
            TxtCQ.Text = String.Empty
            TxtItu.Text = String.Empty
            LblPfx.Text = String.Empty
            LblInfoSub.Text = String.Empty
            LblbearingShort.Text = String.Empty
            LblTimeDx.Text = String.Empty
            PictFlag.Image = Nothing
            TextLOC.Text = String.Empty

            ' Ricerco tutti i DXCC alla ricerca dei valori possibili

            Dim result = BBL.ObjDxcc.GetDXCC_Info(TextCall.Text, DatePicker.Value.Date)

            ' The chosen line is split on "|" and its first field is matched to COUNTRY; if
            ' nothing matches, the function returns False.
            If result.Count > 1 Then
                Dim bFound As Boolean = False
                Dim f As New FormResult
                f.LblHeader.Text = "Multi DXCC Results for > " & TextCall.Text
                f.LoadResult(result)
                ' The dialog is modal, so f.result is read only after the user closes it.
                f.ShowDialog()
                Dim arrResult = f.result.Split("|")
                For Each COUNTRIES In result
                    Application.DoEvents()
                    If COUNTRIES.COUNTRY = arrResult(0) Then
                        nDxcc = COUNTRIES
                        bFound = True
                        Exit For
                    End If
                Next
                f.Dispose()
                If Not bFound Then Exit Function
            Else
                If result.Count = 1 Then
                    nDxcc = result(0)
                    ' A single match with code 0 is treated like no match: the user is warned and
                    ' False is returned.
                    If nDxcc.CODEDXCC = 0 Then
                        MsgBox(BBL.GetResource("String7"), MsgBoxStyle.Exclamation)
                        Exit Function
                    End If
                Else
                    MsgBox(BBL.GetResource("String7"), MsgBoxStyle.Exclamation)
                    Exit Function
                End If
            End If

            result = Nothing


            ' A deleted entity (DELETED "*") still returns True; it only adds a warning.
            TextCallDxcc = True

            If nDxcc.DELETED = "*" Then
                MsgBox(BBL.GetResource("String8") & " > " & nDxcc.COUNTRY)
            End If

            LblPfx.Text = nDxcc.WPX
            LblCO.Text = nDxcc.CONT
            LblCountry.Text = nDxcc.COUNTRY
            TxtCQ.Text = CStr(nDxcc.CQ_ZONE)
            TxtItu.Text = CStr(nDxcc.ITU_ZONE)
            TextLOC.Text = nDxcc.LOCATOR
            ' The IOTA fields are overwritten only when the entity has an IOTA. Otherwise the
            ' earlier text stays.
            If nDxcc.IOTA <> "" Then
                TxtIota.Text = nDxcc.IOTA
                LblIslandIota.Text = nDxcc.IOTA_DESCR
            End If

        Catch ex As Exception
        End Try
    End Function

    Private Sub CmbModo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbModo.SelectedIndexChanged

        ' Default reports are applied unless a stored contact is being edited with both reports
        ' already filled. For example, an edited contact keeping "57" is left as it is.
        If Not (CmbRstr.Text <> "" And CmbRsts.Text <> "" And IDqso > 0) Then

            Select Case CmbModo.Text
                Case "AM", "FM", "SSB", "DV"
                    CmbRstr.Text = "59"
                    CmbRsts.Text = "59"
                Case "ATV", "SSTV"
                    CmbRstr.Text = "595"
                    CmbRsts.Text = "595"
                Case "CW"
                    CmbRstr.Text = "599"
                    CmbRsts.Text = "599"
                ' These modes get empty reports instead of a default.
                Case "JT44", "JT6M", "JT65", "JT65A", "JT65B", "JT65C", "ROS", "FSK441", "WSPR", "JT9"
                    CmbRstr.Text = ""
                    CmbRsts.Text = ""
                Case Else
                    CmbRstr.Text = "599"
                    CmbRsts.Text = "599"
            End Select

            ' When spotRCV is True, the duplicate check is skipped.
            If spotRCV = False Then CheckDoubleQso()

        End If

    End Sub

    ''' <summary>
    ''' Saves the form as a QSO. A new contact is inserted after a duplicate check; a stored one is
    ''' updated and the form closes. pulisci decides whether the form is cleared after an insert or
    ''' a saved message is shown.
    ''' </summary>
    Private Function LogInDB(Optional ByVal pulisci As Boolean = True) As Boolean

        LogInDB = False

        Try
            ' Or evaluates both sides; either empty value stops the save, with focus sent back to
            ' the callsign.
            If TextCall.Text = String.Empty Or LblCountry.Text = String.Empty Then

                MsgBox(BBL.GetResource("String20"), MsgBoxStyle.Exclamation)
                TextCall.Select()
                Exit Function
            End If

            If TextCall2.Text = String.Empty Then
                MsgBox(BBL.GetResource("String20"), MsgBoxStyle.Exclamation)
                TextCall2.Select()
                Exit Function
            End If

            If LblPfx.Text = String.Empty Then
                ' The result is not checked. The call only refills the labels and nDxcc before the
                ' values are copied below.
                TextCallDxcc()
            End If

            Dim objQso As New ClassBBlogger.QSOLOG
            BBL.ClearQSO(objQso, VistaLogOM)

            objQso.CALLSIGN = TextCall.Text
            objQso.CALLSIGN2 = TextCall2.Text
            ' Both times take their date from DatePicker; an end time earlier than the start time
            ' is moved to the next day.
            objQso.DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker.Value.Hour, TimePicker.Value.Minute, TimePicker.Value.Second)
            objQso.DATAUTC_OFF = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker2.Value.Hour, TimePicker2.Value.Minute, TimePicker2.Value.Second)
            ' Example: ON 23:58 and OFF 00:03 on the same picker date gives an OFF earlier than
            ' ON, so it moves to the following day.
            If objQso.DATAUTC_OFF < objQso.DATAUTC_ON Then objQso.DATAUTC_OFF = objQso.DATAUTC_OFF.AddDays(1)
            objQso.MODO = CmbModo.Text
            objQso.BANDA = CmbBanda.Text
            objQso.QTH = TextQth.Text.Trim
            objQso.DXCC = LblCountry.Text.Trim
            objQso.WAC = LblCO.Text.Trim
            objQso.WAZ = TxtCQ.Text.Trim
            objQso.ITU = TxtItu.Text.Trim
            objQso.NAMEOM = TextNameOM.Text.Trim
            objQso.WPX = nDxcc.WPX
            objQso.CODEDXCC = nDxcc.CODEDXCC
            objQso.ID_PFX = nDxcc.ID_PREF

            objQso.QSLs = CmbQslS.Text
            objQso.QSLr = CmbQslR.Text
            ' A year above 1948 keeps the date with its time removed by the short-date round trip.
            ' Any earlier year stores the fixed date literal.
            If DatarioQsls.Value.Year > 1948 Then

                objQso.DateQSLs = CDate(DatarioQsls.Value.ToShortDateString)
            Else

                objQso.DateQSLs = #01/01/1900#
            End If

            If DatarioQslr.Value.Year > 1948 Then

                objQso.DateQSLr = CDate(DatarioQslr.Value.ToShortDateString)
            Else
                objQso.DateQSLr = #01/01/1900#
            End If
            objQso.eQslr = CmbEQslr.Text
            objQso.eQsls = CmbEQslS.Text
            objQso.RSTr = CmbRstr.Text.Trim
            objQso.RSTs = CmbRsts.Text.Trim
            objQso.QSL_MANAGER = TextManager.Text
            objQso.TIPO_LOG = VistaLogOM.TIPOLOG
            objQso.COMMENT = TextComment.Text
            objQso.ID = IDqso
            objQso.IOTA_GROUP = LblIslandIota.Text
            objQso.IOTA_REF = TxtIota.Text


            If CmbIslands.Text <> "" Then
                ' The island name is turned into an ID; an empty combo stores an empty ID.
                objQso.ISLAND_ID = aw.GetIotaIdFromIslandName(CmbIslands.Text)
            Else
                objQso.ISLAND_ID = String.Empty
            End If

            objQso.LOCATOR = TextLOC.Text
            objQso.QRB = Val(Textqrb.Text)
            objQso.FREQ = TextFreq.Text

            ' Riporto le informazioni provenienti dal database QSOLOG.MDB lette in precedenza
            If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then TxtMyLocator.Text = VistaLogOM.LOCATOR
            objQso.MyLocator = TxtMyLocator.Text

            ' Carico i dati delle referenze
            varAwards.LoadAndCheckAward(objQso)

            ' *****************************************
            ' Effettuo il controllo del manager

            If TextManager.Text <> "" Then
                Dim InfoManager As New ClassBBlogger.InfoManager
                ' The manager record is stamped with the current year as four digits.
                InfoManager.ManagerYear = Now.ToString("yyyy")
                InfoManager.ManagerCall = TextCall.Text
                InfoManager.Manager = TextManager.Text
                InfoManager.ManagerInfo = ""
                InfoManager.ManagerNotes = ""
                BBL.CheckingManager(InfoManager)
            End If

            ' ****************************************************

            If IDqso = 0 Then
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultBand", CmbBanda.Text)

                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultMode", CmbModo.Text)

                ' **********************************************
                ' CONTROLLO LA PRESENZA DI DUPLICATI E IMPOSTO

                Select Case BBL.CheckDuplicateHrd(objQso)
                    Case ClassBBlogger.SqlState.ExecSqlOK
                        BBL.WriteNewQso(objQso, False, False, False)

                    Case Else
                        MsgBox("Log HRD Duplicate!", vbExclamation)
                        Return False
                End Select

                ' The grid is notified only when objQso.ID is positive after the write.
                If objQso.ID > 0 Then RaiseEvent UpdateGridLog(objQso)
                ' FINE Duplicati
                ' *******************************************

                If pulisci Then
                    RefreshForNewQso()
                    Return True
                End If

                MsgBox(BBL.GetResource("Salvato"), MsgBoxStyle.Information)
                Return True
            Else

                ' Aggiorno su databaser datariolog.mdb
                BBL.UpdateQso(objQso)

                ' Aggiorno la griglia principale (sarebbe utile fare un check ma
                ' mi torna utile aggiornare la lista ogni volta, dopo ricerco e faccio le modifiche
                ' opportune.
                RaiseEvent UpdateGridLog(objQso)

                ' When editing, the grid is always notified and the form closes after the update.
                Me.Close()
                Return True
            End If

        Catch ex As Exception
            ' Any failure shows its message and returns False.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resets the form for the next contact: callsign, station, QSL and award fields, labels and
    ''' the local-manager colour. The QSL sent combo gets BBL.QslsDefault rather than "N".
    ''' </summary>
    Private Sub RefreshForNewQso()

        ' *******************************
        ' Gestione del Local Manager
        ' Imposto il testo a nero e lo sfondo a bianco

        CambiaColoreLocalManager(False)

        ' *******************************

        varAwards.ClearControl()
        BBL.ClearQSO(editQso, VistaLogOM)
        LblLotw.Visible = False
        LblEqsl.Visible = False
        TabLog.TabPages.Remove(TabAward)
        TextCall.BackColor = Color.White
        TextQth.Text = String.Empty
        TextManager.Text = String.Empty
        TextComment.Text = String.Empty
        TextNameOM.Text = String.Empty
        CmbQslR.Text = "N"
        CmbQslS.Text = BBL.QslsDefault
        CmbEQslr.Text = "N"
        CmbEQslS.Text = "N"
        LblCO.Text = String.Empty
        LblCountry.Text = String.Empty
        TxtCQ.Text = String.Empty
        TxtItu.Text = String.Empty
        LblPfx.Text = String.Empty
        TextCall.Text = String.Empty
        TextCall2.Text = String.Empty

        PictFlag.Image = Nothing
        LblInfoSub.Text = String.Empty
        LblbearingShort.Text = String.Empty
        LblTimeDx.Text = String.Empty
        LblIslandIota.Text = String.Empty
        TxtIota.Text = String.Empty
        LblbearingShort.Visible = False
        LblTimeDx.Visible = False
        TextLOC.Text = String.Empty
        timeOnBloccato = False

        ' The WSJT-X timer flag follows the checkbox again after each save.
        timerWsjtx = chkWsjtx.Checked

        ' ChangeBand runs only when the form is not editing a stored contact.
        If IDqso = 0 Then ChangeBand()

        TextCall.Select()

    End Sub


    Private Sub BtnInfoIOTA_Click(sender As Object, e As EventArgs) Handles BtnInfoIota.Click

        Try
            Cursor = Cursors.WaitCursor
            ' Loads the IOTA grid for the current entity code. The style is applied after binding
            ' so that the columns exist.
            DataGridIota.DataSource = aw.GetDataTableIota(nDxcc.CODEDXCC, "")
            SetGridStyleIota()
        Catch ex As Exception
        End Try
        ' Sits outside the Try, so the cursor is restored even when loading fails.
        Me.Cursor = Cursors.Default

    End Sub

End Class
