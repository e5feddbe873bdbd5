' Looks up the callsign typed into the QSO form and fills the form from the result. The DXCC
' entity is resolved first into nDxcc, the entry fields are then copied into a QSO record, the
' record is enriched with call references, and finally the award panels, tabs, flag and local-time
' label are refreshed from it. Every later step reads nDxcc. IDqso separates a new QSO (0) from an
' edited one, and editQso.CODEDXCC holds the entity code from before the lookup so that a change
' of entity can be detected. Changing the mode separately presets reports and power and then
' rechecks for duplicates.
Imports System.Data.OleDb
Imports AxMMVARILib
Imports System.Runtime.InteropServices
Imports System.Drawing


Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Colours the email QSL button: a date with a year after 1900 counts as sent (red, tooltip
    ''' with the long date), any earlier year counts as not sent (lime). When IsNothing is true, the
    ''' button and tooltip are left as they were.
    ''' </summary>
    Private Sub AggiornaTastoInviaEmail(datiQSo As ClassBBlogger.QSOLOG)
        If IsNothing(datiQSo.QSlsByEmail) = False Then
            ' The year test treats placeholder dates as unsent; for example, 1900-01-01 gives a
            ' lime button.
            If datiQSo.QSlsByEmail.Year > 1900 Then
                btnSendQSLPerEmail.BackColor = Color.Red
                ToolTip1.SetToolTip(btnSendQSLPerEmail, BBL.GetResource("QSLInviataIl") & datiQSo.QSlsByEmail.ToString("D"))
            Else
                btnSendQSLPerEmail.BackColor = Color.Lime
                ToolTip1.SetToolTip(btnSendQSLPerEmail, BBL.GetResource("QSLInviaPerEmail"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only moves focus to the band combo; leaving TextCall this way raises LostFocus, which starts
    ''' the lookup.
    ''' </summary>
    Private Sub TextCall_KeyDown(sender As Object, e As KeyEventArgs) Handles TextCall.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmbBanda.Select()

        End If
    End Sub
    Private Sub TextCall_LostFocus(sender As Object, e As EventArgs) Handles TextCall.LostFocus
        ' Modified is set only by user edits, so leaving the field without typing does no lookup;
        ' FindDataCall checks the flag again and resets it.
        If TextCall.Modified = True Then
            FindDataCall(False, False)

        End If
    End Sub
    ''' <summary>
    ''' True shows the manager button and field in yellow and red; False restores them by copying
    ''' colours from the net manager button and the frequency box rather than from fixed values.
    ''' </summary>
    Private Sub CambiaColoreLocalManager(si As Boolean)
        If si = True Then
            BtnManagerDB.BackColor = Color.Yellow
            BtnManagerDB.ForeColor = Color.Red
            TextManager.BackColor = Color.Yellow
        Else
            BtnManagerDB.BackColor = BtnManagerNet.BackColor
            BtnManagerDB.ForeColor = BtnManagerNet.ForeColor
            TextManager.BackColor = TextFreq.BackColor
        End If
    End Sub
    ''' <summary>
    ''' Shows the LoTW and eQSL labels for the call as reduced by GetOwnCallforCallbook. An empty
    ''' call exits, and any exception leaves both labels as they were.
    ''' </summary>
    Private Sub CheckForUserLotwEqsl()
        Dim ownCall As String
        Try
            If TextCall.Text = "" Then Exit Sub

            ownCall = BBL.GetOwnCallforCallbook(TextCall.Text)
            LblLotw.Visible = aw.IsUserLOTW(ownCall)
            LblEqsl.Visible = aw.IsUserEQSLAG(ownCall)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expects nDxcc to be resolved already, since all entity fields come from it. ClearQSO runs
    ''' first, so any field not assigned here keeps the value ClearQSO gave it.
    ''' </summary>
    Private Sub LoadQsoLocal(ByRef objQso As ClassBBlogger.QSOLOG)

        BBL.ClearQSO(objQso, VistaLogOM)
        objQso.CALLSIGN = TextCall.Text.Trim
        objQso.CODEDXCC = nDxcc.CODEDXCC
        objQso.DXCC = nDxcc.COUNTRY
        objQso.WAC = nDxcc.CONT
        objQso.WPX = nDxcc.WPX
        objQso.WAZ = nDxcc.CQ_ZONE
        objQso.ITU = nDxcc.ITU_ZONE
        objQso.EURA = nDxcc.EURA
        ' Date comes from the date picker and hour and minute from the time picker; seconds are
        ' forced to 0.
        objQso.DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker.Value.Hour, TimePicker.Value.Minute, 0)
        objQso.QTH = TextQth.Text
        objQso.ID_PFX = nDxcc.ID_PREF
        objQso.NAMEOM = TextNameOM.Text
        objQso.LOCATOR = TextLOC.Text
        objQso.MODO = CmbModo.Text
        objQso.FREQ = BBL.FrequencyToString(TextFreq.Text)
        objQso.BANDA = CmbBanda.Text
        objQso.RSTs = CmbRsts.Text
        objQso.RSTr = CmbRstr.Text
        objQso.QSLr = CmbQslR.Text
        objQso.QSLs = CmbQslS.Text
        ' Val reads only the leading number: "12km" gives 12, and a non-numeric text gives 0.
        objQso.QRB = Val(Textqrb.Text)
        objQso.PWR = POWER.Value
        objQso.PROPAGAZIONE = CmbProp.Text
        objQso.COMMENT = TextComment.Text
        objQso.IOTA_REF = TxtIota.Text
        objQso.Operatore = TxtOperatore.Text

    End Sub
    ''' <summary>
    ''' The two flags are passed through to GetAllReferenceOfThisCall together with UsaQRZ and
    ''' UsaHamQth; the LostFocus path passes False for both.
    ''' </summary>
    Private Sub FindDataCall(OptionQrz As Boolean, OptHamQth As Boolean)

        Try
            If TextCall.Modified = True Then

                Dim objQso As New ClassBBlogger.QSOLOG
                ' The flag is cleared before any work, so a later focus loss without new typing
                ' does not repeat the lookup, even if this one fails.
                TextCall.Modified = False
                If TextCall.Text <> String.Empty Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Only a new QSO has its name, QTH, locator and IOTA fields cleared; an edited
                    ' QSO keeps what was loaded until the references overwrite it.
                    If IDqso = 0 Then
                        TextNameOM.Text = String.Empty
                        TextQth.Text = String.Empty
                        TextLOC.Text = String.Empty
                        TxtIota.Text = String.Empty
                        CmbIslands.Text = String.Empty
                        LblIslandIota.Text = String.Empty
                        DataGridIota.DataSource = Nothing
                    End If

                    'inizializza la struttura
                    editQso.CODEDXCC = nDxcc.CODEDXCC

                    'trova l'indicazione dxcc e popola la struttura objQso
                    If TextCallDxcc() = True Then

                        'carica le informazioni del qso in corso
                        LoadQsoLocal(objQso)

                        CheckDoubleQso()

                        'trova i riferimenti della call (premendo il tasto prenderà i dati da qrz e/o hamqth)
                        aw.GetAllReferenceOfThisCall(objQso, True, Nothing, OptionQrz, OptHamQth, UsaQRZ, UsaHamQth)

                        CheckForUserLotwEqsl()

                        ' Name and QTH are replaced by whatever the reference lookup left in
                        ' objQso, even when that is empty.
                        TextQth.Text = objQso.QTH
                        TextNameOM.Text = objQso.NAMEOM
                        ' An empty locator falls back to the entity's locator from nDxcc.
                        If objQso.LOCATOR <> "" Then
                            TextLOC.Text = objQso.LOCATOR
                        Else
                            TextLOC.Text = nDxcc.LOCATOR
                        End If

                        TxtIota.Text = objQso.IOTA_REF

                        LblTimeDx.Visible = False

                        ' Codes 6 and 110 take zones from the record and time from nDxcc; 291
                        ' derives the time from the WAS state; any other code shows nDxcc.TIMEDX.
                        Select Case nDxcc.CODEDXCC
                            Case 6, 110
                                TxtCQ.Text = objQso.WAZ
                                TxtItu.Text = objQso.ITU
                                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                                LblTimeDx.Visible = True
                            Case 291
                                If objQso.REF_AWD.WAS <> "" Then
                                    TxtCQ.Text = objQso.WAZ
                                    TxtItu.Text = objQso.ITU

                                    ' Takes the two characters after the first one; a WAS value
                                    ' shorter than 3 characters throws, and the outer Catch only
                                    ' logs it, skipping the flag and award steps.
                                    Dim state As String = objQso.REF_AWD.WAS.Substring(1, 2)
                                    LblTimeDx.Text = "Local Station Time : " & aw.GetTIMEZONEUSA(nDxcc.CODEDXCC, state)

                                    LblTimeDx.Visible = True
                                End If

                            Case Else
                                LblTimeDx.Visible = True
                                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                        End Select


                        PictFlag.Image = Nothing
                        ' Or evaluates both sides. The award panels are rebuilt for a new QSO, or
                        ' for an edit whose entity differs from the code saved in editQso before
                        ' the lookup.
                        If IDqso = 0 Or editQso.CODEDXCC <> objQso.CODEDXCC Then
                            varAwards.ClearControl()
                            varAwards.LoadControlAward(objQso)

                            varMyAwards.ClearControl()
                            varMyAwards.LoadControlAward(objQso)

                        End If


                        ' AndAlso binds tighter than Or, so this reads: new QSO, or entity
                        ' changed, or (no vintage call yet and the QSO year is 2012).
                        If IDqso = 0 Or editQso.CODEDXCC <> objQso.CODEDXCC Or TextVintage.Text = "" AndAlso DatePicker.Value.Year = 2012 Then
                            'se è primario il qso allora cerca eventuali callsign differenti 
                            QsoVintage()
                        End If

                        'assegna il referente automaticamente 
                        varAwards.AssignAutoReferenceFound(objQso)
                        ' Runs after the panels may have been rebuilt above, so references are
                        ' assigned to the current controls.
                        varMyAwards.AssignAutoReferenceFound(objQso)

                        'aggiorna tutte le etichette con i nuovi dati 
                        AggiornaAwards(objQso)

                        ' The flag is cleared above and only reloaded for a known country.
                        If nDxcc.CODEDXCC > 0 Then
                            PictFlag.Image = BBL.LoadFlagCountry("_" & nDxcc.CODEDXCC)
                        End If
                        ' Makes the label visible in every case, overriding the False set above,
                        ' including for 291 without a WAS reference.
                        LblTimeDx.Visible = True

                    End If

                End If
                ' Runs whenever Modified was set, even for an empty call, so the manager highlight
                ' follows the current text.
                CambiaColoreLocalManager(BBL.EsisteLocalManager(TextCall.Text))
            End If


        Catch ex As Exception
            ' The error is only logged; the form keeps whatever fields were filled before the
            ' failure.
            Log.WriteToLog("! SUB FindDataCall() ERROR > " & ex.Message)
        End Try
        ' Placed after the Try block so the wait cursor is reset even when the lookup throws.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists the alternative callsigns GetVintageCountry returns for the entity prefix and
    ''' preselects the first one. An empty ID_PREF exits before the list is cleared, and exceptions
    ''' are swallowed, which can leave a partly filled list.
    ''' </summary>
    Private Sub QsoVintage()
        Try
            If nDxcc.ID_PREF = "" Then Exit Sub
            Dim callVint As String = String.Empty
            TextVintage.Text = String.Empty
            ListVintage.Items.Clear()

            Dim dt As ArrayList = BBL.ObjDxcc.GetVintageCountry(nDxcc.PREFIX)
            If dt.Count > 0 Then

                ' The Int16 index caps the loop at 32767 entries.
                For I As Int16 = 0 To dt.Count - 1
                    ListVintage.Items.Add(dt.Item(I))
                Next
                TextVintage.Text = dt.Item(0)
                ListVintage.SelectedIndex = 0
            End If


        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds the optional tabs: all three are removed, then reinserted as needed. Worked case:
    ''' awards present, year 2012, my awards present gives TabAward at index 2 and TabVintage at 3;
    ''' TabMyAward then goes to IndexOf(TabAward)+1 = 3, pushing TabVintage to 4.
    ''' </summary>
    Private Sub AggiornaAwards(arg As ClassBBlogger.QSOLOG)
        Try
            LblInfoSub.Text = varAwards.LoadLabelInfo(arg.CODEDXCC)
            TabLog.TabPages.Remove(TabAward)
            TabLog.TabPages.Remove(TabVintage)
            TabLog.TabPages.Remove(TabMyAward)
            If varAwards.FlowAW.Controls.Count > 0 Then
                TabLog.TabPages.Insert(2, TabAward)
            End If
            If DatePicker.Value.Year = 2012 Then
                TabLog.TabPages.Insert(3, TabVintage)
            End If
            If BBL.ListOfMyAwards.Count > 0 Then
                If varMyAwards.FlowAW.Controls.Count > 0 Then
                    If varAwards.FlowAW.Controls.Count = 0 Then
                        ' Without an award tab, my awards take index 2, or the end if fewer tabs
                        ' remain, so Insert stays in range.
                        TabLog.TabPages.Insert(Math.Min(2, TabLog.TabPages.Count), TabMyAward)
                    Else
                        TabLog.TabPages.Insert(TabLog.TabPages.IndexOf(TabAward) + 1, TabMyAward)
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only non-empty texts and positive zones overwrite the fields, so partial results keep
    ''' earlier values.
    ''' </summary>
    Private Sub AggiornaInfoQso(arg As ClassBBlogger.QSOLOG)
        If arg.LOCATOR <> "" Then TextLOC.Text = arg.LOCATOR
        If arg.QTH <> "" Then TextQth.Text = arg.QTH
        If arg.IOTA_REF <> "" Then TxtIota.Text = arg.IOTA_REF
        If arg.IOTA_GROUP <> "" Then LblIslandIota.Text = arg.IOTA_GROUP
        If arg.WAZ > 0 Then TxtCQ.Text = arg.WAZ
        If arg.ITU > 0 Then TxtItu.Text = arg.ITU

        LblInfoSub.Text = varAwards.LoadLabelInfo(arg.CODEDXCC)

        If BBL.ListOfMyAwards.Count > 0 Then
            ' With personal awards defined, their label text is appended after a dash separator.
            LblInfoSub.Text += "  - " & varMyAwards.LoadLabelInfo
        End If

        ' For codes 6 and 110, the zones are written again without the positive check, so zero
        ' values are shown here. Codes other than 6, 110 and 291 leave the time label as it was.
        Select Case nDxcc.CODEDXCC
            Case 6, 110
                TxtCQ.Text = arg.WAZ
                TxtItu.Text = arg.ITU
                LblTimeDx.Text = "Local Station Time : " & nDxcc.TIMEDX
                LblTimeDx.Visible = True
            Case 291
                If arg.REF_AWD.WAS <> "" Then
                    Dim state As String = arg.REF_AWD.WAS.Substring(1, 2)
                    LblTimeDx.Text = "Local Station Time : " & aw.GetTIMEZONEUSA(nDxcc.CODEDXCC, state)
                    LblTimeDx.Visible = True
                Else
                    LblTimeDx.Visible = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The label uses the entity code stored in editQso, not the one in nDxcc; QTH and locator
    ''' change only when the given record has them.
    ''' </summary>
    Private Sub AggiornaMyInfoQso(ParQso As ClassBBlogger.QSOLOG)
        LblInfoSub.Text = varAwards.LoadLabelInfo(editQso.CODEDXCC)
        LblInfoSub.Text += "  - " & ParQso.COMMENT

        If ParQso.QTH <> "" Then TextQth.Text = ParQso.QTH
        If ParQso.LOCATOR <> "" Then TextLOC.Text = ParQso.LOCATOR
    End Sub
    ''' <summary>
    ''' Returns True once an entity has been placed in nDxcc and shown. It returns False for no
    ''' match, for a code of 0, or for a dialog choice that matches no entry. The display fields are
    ''' cleared first, so they stay empty on failure.
    ''' </summary>
    Private Function TextCallDxcc() As Boolean
        Dim _id As Boolean
        Dim wpxdxt As String
        Dim _lista As List(Of ClassDXCC.DXCC)
        Dim risult As ClassDXCC.DXCC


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
            TxtIota.Text = String.Empty
            LblIslandIota.Text = String.Empty


            ' Lookup depends on the QSO date, so the same call can resolve differently for
            ' different dates.
            _lista = BBL.ObjDxcc.GetDXCC_Info(TextCall.Text, DatePicker.Value.Date)

            ' More than one match opens a modal dialog; the user's choice is read from
            ' FResult.result after it closes.
            If _lista.Count > 1 Then

                Dim FResult As FormResult = New FormResult
                FResult.LblHeader.Text = "Multi DXCC Results for > " & TextCall.Text
                FResult.LoadResult(_lista)
                FResult.ShowDialog()

                ' The first field of the chosen result is matched against COUNTRY; if nothing
                ' matches, the function returns False.
                Dim risultato() As String = FResult.result.Split("|")
                Dim trovato As Boolean = False

                For Each risult In _lista

                    Application.DoEvents()
                    If risult.COUNTRY = risultato(0) Then
                        nDxcc = risult
                        trovato = True
                        Exit For
                    End If
                Next

                FResult.Dispose()
                If Not trovato Then Return False


            ElseIf _lista.Count = 1 Then

                ' A single match is used directly, but a code of 0 is treated as not found.
                nDxcc = _lista(0)

                If nDxcc.CODEDXCC = 0 Then
                    MsgBox(BBL.GetResource("String7"), MsgBoxStyle.Exclamation)
                    Return False
                End If
            Else
                MsgBox(BBL.GetResource("String7"), MsgBoxStyle.Exclamation)
                Return False
            End If
            _lista = Nothing

            _id = True

            ' A deleted entity is only warned about; the function still returns True and the QSO
            ' proceeds.
            If nDxcc.DELETED = "*" Then
                MsgBox(BBL.GetResource("String8") & " > " & nDxcc.COUNTRY, MsgBoxStyle.Exclamation)
            End If

            LblPfx.Text = nDxcc.WPX
            LblCO.Text = nDxcc.CONT
            LblCountry.Text = nDxcc.COUNTRY
            TxtCQ.Text = nDxcc.CQ_ZONE
            TxtItu.Text = nDxcc.ITU_ZONE


            If nDxcc.IOTA <> "" Then
                TxtIota.Text = nDxcc.IOTA
                LblIslandIota.Text = nDxcc.IOTA_DESCR

            End If

            'evento per calcolo before after in fsttatus dxcc
            If FStatusDXCC IsNot Nothing Then
                ' An open status form receives the new entity code and country only when the code
                ' is positive.
                If nDxcc.CODEDXCC > 0 Then
                    FStatusDXCC.VarDxcc = nDxcc.CODEDXCC
                    FStatusDXCC.Text = nDxcc.COUNTRY
                End If
            End If


        Catch ex As Exception
        End Try
        ' Stays False if an exception occurs before _id is set; the error is swallowed.
        Return _id

    End Function
    ''' <summary>
    ''' Sets nDxcc from an entity chosen directly, without TextCallDxcc. Fields not assigned in the
    ''' With block keep the values from the previous entity.
    ''' </summary>
    Private Sub ButtonDxccClick(ParDxcc As ClassDXCC.DXCC)

        LblCO.Text = String.Empty
        LblCountry.Text = String.Empty
        TxtCQ.Text = String.Empty
        TxtItu.Text = String.Empty
        LblPfx.Text = String.Empty
        LblInfoSub.Text = String.Empty
        LblbearingShort.Text = String.Empty
        LblTimeDx.Text = String.Empty
        PictFlag.Image = Nothing
        TxtIota.Text = String.Empty
        LblIslandIota.Text = String.Empty

        ' nDxcc is changed in place, so IOTA, TIMEDX and other unassigned fields remain from the
        ' earlier lookup.
        With nDxcc

            .CONT = ParDxcc.CONT
            .COUNTRY = ParDxcc.COUNTRY
            .CQ_ZONE = ParDxcc.CQ_ZONE
            .ITU_ZONE = ParDxcc.ITU_ZONE
            .ID_PREF = ParDxcc.ID_PREF
            .CODEDXCC = ParDxcc.CODEDXCC
            ' Any DELETED text containing "Deleted" becomes the "*" marker checked below.
            If ParDxcc.DELETED.Contains("Deleted") = True Then
                .DELETED = "*"
            Else
                .DELETED = ""
            End If

            ' A missing locator becomes an empty string so TextLOC never receives Nothing.
            If ParDxcc.LOCATOR Is Nothing Then
                .LOCATOR = ""
            Else
                .LOCATOR = ParDxcc.LOCATOR
            End If

            .VALID_FROM = ParDxcc.VALID_FROM
            .VALID_UNTIL = ParDxcc.VALID_UNTIL

            'ricerca il wpx su prefix_file dalla chiamata
            Dim info As ClassBBlogger.InfoCallOm
            info = BBL.GetOwnCallForDxccWpx(TextCall.Text)
            .WPX = info.HisWPX

            ' When no WPX is found, the entity prefix plus "0" is used; a prefix "X" gives "X0".
            If .WPX = "" Then .WPX = ParDxcc.PREFIX & "0"
            ' PREFIX is replaced by the call returned from the WPX lookup, not the entity's own
            ' prefix.
            .PREFIX = info.HisCall


        End With

        If nDxcc.DELETED = "*" Then
            MsgBox(BBL.GetResource("String8") & " > " & nDxcc.COUNTRY, MsgBoxStyle.Exclamation)

        End If

        LblCountry.Text = nDxcc.COUNTRY
        LblCO.Text = nDxcc.CONT
        TxtCQ.Text = nDxcc.CQ_ZONE
        TxtItu.Text = nDxcc.ITU_ZONE
        TextLOC.Text = nDxcc.LOCATOR
        LblPfx.Text = (nDxcc.WPX)

        PictFlag.Image = BBL.LoadFlagCountry("_" & nDxcc.CODEDXCC)
        PictFlag.Refresh()
        Dim qso As New ClassBBlogger.QSOLOG
        varAwards.ClearControl()
        ' Has to follow the With block, because LoadQsoLocal copies the entity fields from nDxcc;
        ' only varAwards is reloaded here, not varMyAwards.
        LoadQsoLocal(qso)

        varAwards.LoadControlAward(qso)

    End Sub
    Private Sub CmbModo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbModo.SelectedIndexChanged
        CambioModo()

    End Sub
    ''' <summary>
    ''' Presets power and signal reports for the selected mode, then rechecks for a duplicate QSO.
    ''' </summary>
    Private Sub CambioModo()
        Try
            Dim potenza As String
            ' The INI key is the mode name appended to a fixed stem; mode "CW" reads
            ' QsoDefaultPwrModeCW. The value is applied only to a new QSO.
            potenza = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultPwrMode" & CmbModo.Text)
            If potenza <> "" And IDqso = 0 Then POWER.Value = Val(potenza)

            ' An edited QSO with both reports filled keeps them and skips the duplicate check
            ' at the end.
            If CmbRstr.Text <> "" And CmbRsts.Text <> "" And IDqso > 0 Then
                Exit Sub
            End If

            ' Presets are applied only while propagation is empty; after "VOI" sets it to
            ' INTERNET, later mode changes skip them.
            If CmbProp.Text = "" Then


                Select Case CmbModo.Text

                    Case "AM", "FM", "SSB", "DV"

                        CmbRstr.Text = "59"
                        CmbRsts.Text = "59"
                        ' Power defaults apply only when power is still 0, so an INI value set
                        ' above takes precedence.
                        If POWER.Value = 0 Then POWER.Value = 100
                    Case "ATV", "SSTV"

                        CmbRstr.Text = "595"
                        CmbRsts.Text = "595"
                        If POWER.Value = 0 Then POWER.Value = 25
                    Case "CW"

                        If POWER.Value = 0 Then POWER.Value = 50
                        CmbRstr.Text = "599"
                        CmbRsts.Text = "599"

                    Case "JT44", "JT6M", "JT65", "JT65A", "JT65B", "JT65C", "ROS", "FSK441", "WSPR", "JT9", "FT8", "FT4"

                        ' Digital modes clear both reports rather than guessing a format.
                        If POWER.Value = 0 Then POWER.Value = 25
                        CmbRstr.Text = ""
                        CmbRsts.Text = ""

                    Case "VOI"

                        CmbRstr.Text = "59"
                        CmbRsts.Text = "59"
                        ' "VOI" forces power to 0 regardless of any INI default.
                        POWER.Value = 0
                        CmbProp.Text = "INTERNET"

                    Case Else
                        If POWER.Value = 0 Then POWER.Value = 25
                        CmbRstr.Text = "599"
                        CmbRsts.Text = "599"



                End Select
            End If

            ' The duplicate check is skipped while spotRCV is True.
            If spotRCV = False Then CheckDoubleQso()


        Catch ex As Exception
        End Try

    End Sub

End Class
