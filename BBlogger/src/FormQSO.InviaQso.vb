' Holds the QSO entry form's handlers for the call-history window, manager lookups,
' duplicate-contact colouring, SWL QSL dialog, callbook and grid links, DXCC credit, clipboard
' capture and frequency text. Uploads to HRDLog, QRZLog and ClubLog share one pattern: a click
' handler confirms, hides TopMost, sets a per-service message flag and sends editQso; the matching
' event handler then colours the button, marks the record through BBL.UpdateLogOnLine and resets
' the flag, idQsoInviato and TopMost. idQsoInviato carries the sent record's ID from the send call
' to its result handler, so only one upload per service should be in flight.
#Region " Imports "


#End Region ' Imports

Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

#Region " VisualBasic"

    ''' <summary>
    ''' Opens a fresh call-history window for the current call, disposing any previous one so only
    ''' the newest instance is kept in FStatusCALL. Nothing happens when the call box is empty, and
    ''' any error while opening is silently ignored.
    ''' </summary>
    Private Sub OpenStatusCall()
        Try
            If TextCall.Text = "" Then Exit Sub
            If FStatusCALL IsNot Nothing Then
                FStatusCALL.Dispose()
            End If

            FStatusCALL = New FormStoricoQso
            FStatusCALL.Parcall = TextCall.Text
            ' ExtraFormClosed is told when the window closes, so the form can react to it being
            ' gone.
            AddHandler FStatusCALL.FormIsClosed, AddressOf ExtraFormClosed
            FStatusCALL.Show()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the call resets the form for a new contact. Any other edit refreshes the open
    ''' history window in place instead of reopening it.
    ''' </summary>
    Private Sub TextCall_TextChanged(sender As Object, e As EventArgs) Handles TextCall.TextChanged

        If TextCall.Text = "" Then
            RefreshForNewQso()
            Return
        End If
        If FStatusCALL IsNot Nothing Then
            FStatusCALL.Parcall = TextCall.Text
            FStatusCALL.LoadCallStatus()

        End If

    End Sub

    Private Sub BtnManager_Click(sender As Object, e As EventArgs) Handles BtnManagerDB.Click
        ManagerLocale()
        TextCall.Select()
    End Sub
    Private Sub BtnManagerNet_Click(sender As Object, e As EventArgs) Handles BtnManagerNet.Click
        ManagerOnInternet()
        TextCall.Select()
    End Sub

    ''' <summary>
    ''' Copies the locally stored manager into TextManager. An empty result leaves any manager
    ''' already typed untouched.
    ''' </summary>
    Private Sub ManagerLocale()
        Try
            If TextCall.Text = String.Empty Then Return
            Cursor = Windows.Forms.Cursors.WaitCursor
            Dim parManager = BBL.SearchLocalManager(TextCall.Text)
            If parManager <> "" Then
                TextManager.Text = parManager
            End If
        Catch ex As Exception
        End Try
        ' Sits after the Try so the wait cursor is restored even when the lookup throws. The early
        ' Return happens before the cursor changes, so it needs no reset.
        Cursor = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Same flow as ManagerLocale, but the manager comes from ClassWeb's online search.
    ''' </summary>
    Private Sub ManagerOnInternet()
        Try
            If TextCall.Text = String.Empty Then Return
            Cursor = Windows.Forms.Cursors.WaitCursor
            Dim parManager = ClassWeb.SearchManagerOnLine(TextCall.Text)
            If parManager <> "" Then
                TextManager.Text = parManager
            End If

        Catch ex As Exception
        End Try
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click

        Cursor = Windows.Forms.Cursors.WaitCursor
        LogInDB()
        ' Clears timeOnWsjt after the QSO is logged, so the next contact does not inherit that
        ' state.
        timeOnWsjt = False

        Cursor = Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Fills the SWL QSL dialog's qso from the current form fields, shows it modally, then disposes
    ''' it. Fields the form does not hold are blanked or zeroed, and both QSL flags start at "N".
    ''' </summary>
    Private Sub BtnSwl_Click(sender As Object, e As EventArgs) Handles BtnSwl.Click

        Dim IfrmSwl As New FormQslToSwl()
        With IfrmSwl.qso
            .MYCALL = VistaLogOM.MYCALL
            .LOGNAME = VistaLogOM.LOGNAME
            .CALLSIGN = TextCall.Text
            ' Combines the date picker's day with the time picker's hour and minute, with seconds
            ' forced to 0. For example, 2 March plus 14:37:52 becomes 14:37:00 on 2 March.
            .DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker.Value.Hour, TimePicker.Value.Minute, 0)
            .MODO = CmbModo.Text
            .BANDA = CmbBanda.Text
            ' Val reads only the leading number, so "59" gives 59, "5x9" gives 5 and an empty box
            ' gives 0.
            .RSTr = Val(CmbRstr.Text)
            .RSTs = Val(CmbRsts.Text)
            .ID = IDqso
            .CALLSIGN2 = String.Empty
            .QTH = String.Empty
            .DXCC = String.Empty
            .CODEDXCC = 0
            .WAC = String.Empty
            .WAZ = 0
            .ITU = 0
            .NAMEOM = String.Empty
            .WPX = String.Empty
            .QSLs = "N"
            .QSLr = "N"
            .ID_PFX = String.Empty
            .LOCATOR = String.Empty
            .QSL_MANAGER = String.Empty
            .COMMENT = TextComment.Text
            .TIPO_LOG = VistaLogOM.TIPOLOG
            .PROPAGAZIONE = CmbProp.Text
            .SATNAME = CmbSat.Text
            .SATMODE = CmbSatmode.Text
            .IOTA_GROUP = LblIslandIota.Text
            .IOTA_REF = TxtIota.Text
            ' LOCATOR was blanked above; this later assignment is the value that stays.
            .LOCATOR = TextLOC.Text
            .eQslr = CmbEQslr.Text
            .eQsls = CmbEQslS.Text
            .LotwQslr = CmbLotwR.Text
            .LotwQsls = CmbLotwS.Text
            .ClubLogQslr = IIf(CnfClubLog.Checked, "Y", "N")
            .QRB = Val(Textqrb.Text)
            .FREQ = TextFreq.Text
            .PWR = POWER.Value
        End With
        IfrmSwl.ShowDialog()
        IfrmSwl.Dispose()
        TextCall.Select()

    End Sub

    ''' <summary>
    ''' Colours the call box to show whether this call was already worked. It checks only unsaved
    ''' contacts (IDqso not above 0) with a call entered. The colour is reset to white first, so a
    ''' stale warning never survives a change.
    ''' </summary>
    Private Sub CheckDoubleQso()
        TextCall.BackColor = System.Drawing.Color.White
        If Not (IDqso > 0 Or TextCall.Text = "") Then

            Dim iQso = New ClassBBlogger.QSOLOG
            With iQso
                .MYCALL = VistaLogOM.MYCALL
                .LOGNAME = VistaLogOM.LOGNAME
                .CALLSIGN = TextCall.Text
                .MODO = CmbModo.Text
                .BANDA = CmbBanda.Text
                ' Mycall, logname, call, mode, band and DXCC code are the only fields filled, so
                ' the duplicate check can rely only on these.
                .CODEDXCC = nDxcc.CODEDXCC
            End With
            Dim Sqlcheck = ClassBBlogger.SqlState.ExecSqlUnknow
            Sqlcheck = BBL.CheckCallJustConnected(iQso)
            ' The QSL-sent box is reset to the default before the result is read. Only an exact
            ' duplicate may then replace it.
            CmbQslS.Text = BBL.QslsDefault

            Select Case Sqlcheck

                ' Red means same band and mode, yellow another band, cyan another band and mode,
                ' and lime same band with another mode. Any other result leaves the box white.
                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                    TextCall.BackColor = System.Drawing.Color.Red
                    ' When BBL.noQslSomeCBM is set, an exact duplicate gets "I" as its QSL-sent
                    ' value instead of the default.
                    If BBL.noQslSomeCBM Then
                        CmbQslS.Text = "I"
                    End If
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnOtherBand
                    TextCall.BackColor = System.Drawing.Color.Yellow
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnOtherBandMode
                    TextCall.BackColor = System.Drawing.Color.Cyan
                Case ClassBBlogger.SqlState.ExecSqlDuplicateOnSomeBandOtherMode
                    TextCall.BackColor = System.Drawing.Color.Lime

            End Select
            iQso = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation only when a country has been resolved, reusing the String70 prompt
    ''' with the service name swapped in. usaMsgHrdLog is set so the result handler shows its
    ''' messages.
    ''' </summary>
    Private Sub BtnHrdNet_Click(sender As Object, e As EventArgs) Handles BtnHrdNet.Click
        If Not LblCountry.Text = "" Then
            If MsgBox(BBL.GetResource("String70").Replace("eQSL.cc", "HRD.Net"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cursor = Windows.Forms.Cursors.WaitCursor
                TopMost = False
                ' Pumps window messages for about 200 ms. This lets the TopMost change and the
                ' wait cursor take effect before the upload call runs.
                Dim targatime As Date = Now.AddMilliseconds(200)
                Do
                    Windows.Forms.Application.DoEvents()
                Loop While Now <= targatime
                usaMsgHrdLog = True
                InviaQsoHrdNet(editQso)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the ID for EventiHrdNet, hooks the result event, then starts the send. The cursor is
    ''' restored here, not in the result handler.
    ''' </summary>
    Private Sub InviaQsoHrdNet(ByVal ParQso As ClassBBlogger.QSOLOG)
        Try
            idQsoInviato = ParQso.ID
            AddHandler ClassWeb.InvioToHrdLog, AddressOf EventiHrdNet
            ClassWeb.InvioDatiHRDLOG(ParQso, False)


        Catch ex As Exception
        End Try
        TextCall.Select()
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub InviaQsoEnzoLog(ByVal ParQso As ClassBBlogger.QSOLOG)
        Try
            idQsoInviato = ParQso.ID
            AddHandler ClassWeb.InvioToQrzLog, AddressOf EventiAlravioLog
            ClassWeb.InvioDatiEnzoLog(ParQso)
        Catch ex As Exception
        End Try
        TextCall.Select()
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' On success the button turns lime and the sent record is flagged as uploaded to HRDLOG. A
    ''' duplicate is flagged only when messages are enabled, and it uses the form's current IDqso
    ''' rather than idQsoInviato.
    ''' </summary>
    Private Sub EventiHrdNet(ByVal arg As ClassBBlogger.SqlState)
        Try
            Select Case arg
                Case ClassBBlogger.SqlState.ExecSqlOK
                    BtnHrdNet.BackColor = System.Drawing.Color.Lime
                    If idQsoInviato > 0 Then BBL.UpdateLogOnLine(idQsoInviato, "HRDLOG")
                    If usaMsgHrdLog Then MsgBox(BBL.GetResource("StringSuccesso") & " HRDLog Service", vbOKOnly + vbInformation)
                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                    If usaMsgHrdLog Then
                        BtnHrdNet.BackColor = System.Drawing.Color.Lime
                        If IDqso > 0 Then BBL.UpdateLogOnLine(IDqso, "HRDLOG")
                        MsgBox("Warning of duplicate entry uploading " & "HRDLog", vbOKOnly + vbCritical)
                    End If

                Case Else
                    If usaMsgHrdLog Then MsgBox(BBL.GetResource("ErrorUpload") & " HRDLog", vbOKOnly + vbCritical)

            End Select
        Catch ex As Exception
        End Try
        ' Runs after every result, including failures, so TopMost is restored and the next send
        ' starts with a clean flag and ID.
        TopMost = True
        usaMsgHrdLog = False
        idQsoInviato = 0
    End Sub

    ''' <summary>
    ''' Same confirm, delay and flag sequence as the HRDLog button, using usaMsgAlravioLog for the
    ''' QRZLog send.
    ''' </summary>
    Private Sub BtnAlravioLog_Click(sender As Object, e As EventArgs) Handles BtnEnzoLog.Click
        If Not LblCountry.Text = "" Then
            If MsgBox(BBL.GetResource("String70").Replace("eQSL.cc", "QRZLog"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cursor = Windows.Forms.Cursors.WaitCursor
                TopMost = False
                Dim targatime As Date = Now.AddMilliseconds(200)
                Do
                    Windows.Forms.Application.DoEvents()
                Loop While Now <= targatime
                usaMsgAlravioLog = True
                InviaQsoAlravioLog(editQso)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a failure message only when usaMsgAlravioLog is still set, and it never marks the
    ''' record as uploaded. Because EventiAlravioLog also clears that flag, which handler runs first
    ''' decides whether this message appears.
    ''' </summary>
    Private Sub EventiQrzLog(ByVal arg As ClassBBlogger.SqlState, ByVal arg2 As String)
        Try
            Select Case arg
                Case ClassBBlogger.SqlState.ExecSqlOK
                    BtnEnzoLog.BackColor = System.Drawing.Color.Lime
                    If usaMsgAlravioLog Then MsgBox(BBL.GetResource("StringSuccesso") & " in QRZLog Service", vbOKOnly + vbInformation)
                Case Else
                    If usaMsgAlravioLog Then
                        Dim ind As Int16, ind2 As Int16
                        Dim errore As String = ":" & vbCrLf
                        ' Pulls the text after "REASON=" up to the next "&", skipping the
                        ' 7-character key. For example, "RESULT=FAIL&REASON=bad key&X=1" yields
                        ' ":" plus a line break and "bad key".
                        ind = arg2.IndexOf("REASON=")
                        If ind > -1 Then
                            ind = ind + 7
                            Dim elabora = arg2.Substring(ind)
                            ind2 = elabora.IndexOf("&")
                            ' A value of 0 means "&" comes straight after "REASON=", and then the
                            ' whole remainder is appended.
                            If ind2 > 0 Then
                                errore &= elabora.Substring(0, ind2)
                            Else
                                errore &= elabora
                            End If
                        End If
                        MsgBox(BBL.GetResource("ErrorUpload") & " QrzLog" & errore, vbOKOnly + vbCritical)
                    End If
            End Select
        Catch ex As Exception
        End Try
        usaMsgAlravioLog = False
        TopMost = True
    End Sub
    ''' <summary>
    ''' Hooks both QRZLog result handlers to the same event before sending. EventiAlravioLog does
    ''' the record flagging and EventiQrzLog reports the reason text.
    ''' </summary>
    Private Sub InviaQsoAlravioLog(ByVal ParQso As ClassBBlogger.QSOLOG)
        Try
            idQsoInviato = ParQso.ID
            AddHandler ClassWeb.InvioToQrzLog, AddressOf EventiAlravioLog
            AddHandler ClassWeb.InvioToQrzLog, AddressOf EventiQrzLog
            ClassWeb.InvioDatiQRZLOG(ParQso)


        Catch ex As Exception
        End Try
        TextCall.Select()
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same success and duplicate handling as EventiHrdNet, but it flags the record as "ENZOLOG".
    ''' </summary>
    Private Sub EventiAlravioLog(ByVal arg As ClassBBlogger.SqlState, ByVal arg2 As String)
        Try
            Select Case arg
                Case ClassBBlogger.SqlState.ExecSqlOK
                    BtnEnzoLog.BackColor = System.Drawing.Color.Lime
                    If idQsoInviato > 0 Then BBL.UpdateLogOnLine(idQsoInviato, "ENZOLOG")
                    If usaMsgAlravioLog Then MsgBox(BBL.GetResource("StringSuccesso") & " in QRZLog Service", vbOKOnly + vbInformation)
                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                    If usaMsgAlravioLog Then
                        BtnEnzoLog.BackColor = System.Drawing.Color.Lime
                        If IDqso > 0 Then BBL.UpdateLogOnLine(IDqso, "ENZOLOG")
                        MsgBox("Warning of duplicate entry uploading QRZLog", vbOKOnly + vbCritical)
                    End If
                Case Else
                    If usaMsgAlravioLog Then MsgBox(BBL.GetResource("ErrorUpload") & " QRZLog", vbOKOnly + vbCritical)

            End Select
        Catch ex As Exception
        End Try
        usaMsgAlravioLog = False
        idQsoInviato = 0
        TopMost = True
    End Sub

    Private Sub BtnClubLog_Click(sender As Object, e As EventArgs) Handles BtnClubLog.Click
        If Not LblCountry.Text = "" Then
            If MsgBox(BBL.GetResource("String70").Replace("eQSL.cc", "ClubLog"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cursor = Windows.Forms.Cursors.WaitCursor
                TopMost = False
                Dim targatime As Date = Now.AddMilliseconds(200)
                Do
                    Windows.Forms.Application.DoEvents()
                Loop While Now <= targatime
                usaMsgClubLog = True
                InviaQsoClubLog(editQso)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An award-credit choice starting "AW" sets QSLr to "A" on the QSO before it is sent to
    ''' ClubLog. PadRight(2) keeps Substring from failing on texts shorter than two characters.
    ''' </summary>
    Private Sub InviaQsoClubLog(ByVal ParQso As ClassBBlogger.QSOLOG)
        Try
            Dim lQsl As String = String.Empty
            If CmbCreditDxcc.Text.ToUpper.PadRight(2).Substring(0, 2) = "AW" Then
                ParQso.QSLr = "A"
            End If
            idQsoInviato = ParQso.ID
            AddHandler ClassWeb.InvioToClubLog, AddressOf EventiClubLog
            ClassWeb.InvioDatiCLUBLOG(ParQso)


        Catch ex As Exception
        End Try
        TextCall.Select()
        Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Same result handling as the other services, flagging the record as "CLUBLOG".
    ''' </summary>
    Private Sub EventiClubLog(ByVal arg As ClassBBlogger.SqlState)
        Try
            Select Case arg
                Case ClassBBlogger.SqlState.ExecSqlOK
                    BtnClubLog.BackColor = System.Drawing.Color.Lime
                    If idQsoInviato > 0 Then BBL.UpdateLogOnLine(idQsoInviato, "CLUBLOG")
                    If usaMsgClubLog Then MsgBox(BBL.GetResource("StringSuccesso") & " in ClubLog Service", vbOKOnly + vbInformation)
                Case ClassBBlogger.SqlState.ExecSqlDuplicate
                    If usaMsgClubLog Then
                        BtnClubLog.BackColor = System.Drawing.Color.Lime
                        If IDqso > 0 Then BBL.UpdateLogOnLine(IDqso, "CLUBLOG")
                        MsgBox("Warning of duplicate entry uploading ClubLog", vbOKOnly + vbCritical)
                    End If
                Case Else
                    If usaMsgClubLog Then MsgBox(BBL.GetResource("ErrorUpload") & " ClubLog", vbOKOnly + vbCritical)
            End Select
        Catch ex As Exception
        End Try
        usaMsgClubLog = False
        idQsoInviato = 0
        TopMost = True
    End Sub

    ''' <summary>
    ''' Opens the manager form on its second tab with the current call already filled in.
    ''' </summary>
    Private Sub BtnAddmanager_Click(sender As Object, e As EventArgs) Handles BtnAddmanager.Click
        Dim Ifrm As New FormManager()
        Ifrm.TabControl1.SelectedIndex = 1
        Ifrm.TextCall.Text = TextCall.Text
        Ifrm.Show()
    End Sub

    Private Sub TabLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabLog.SelectedIndexChanged
        ' Moves focus to the main field of the chosen tab: the call box on the first tab and the
        ' IOTA box on the second.
        If TabLog.SelectedIndex = 0 Then TextCall.Select() : Return
        If TabLog.SelectedIndex = 1 Then TxtIota.Select() : Return
    End Sub


    ''' <summary>
    ''' Runs an IOTA search for the typed reference in a modal search form, and does nothing when
    ''' the reference is empty.
    ''' </summary>
    Private Sub Label34_Click(sender As Object, e As EventArgs) Handles Label34.Click
        Try
            If TxtIota.Text = "" Then Return
            Dim Ifrm = New FormSpeedSearch()
            Ifrm.fromIota = True
            Ifrm.CmbSearch.Text = TxtIota.Text
            Ifrm.Ricerca("IOTA")
            Ifrm.ShowDialog()
            Ifrm.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Requires a manager call, then opens the QRZ base link stored in the INI file with the
    ''' manager appended.
    ''' </summary>
    Private Sub BtnMngQrz_Click(sender As Object, e As EventArgs) Handles BtnMngQrz.Click
        If TextManager.Text = "" Then MsgBox(BBL.GetResource("ManagerSuQrzNoCall"), MsgBoxStyle.Exclamation) : TextManager.Focus() : Return

        Try
            Cursor = Windows.Forms.Cursors.WaitCursor
            Dim qrzMngNomeWeb = ""
            qrzMngNomeWeb = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
            ' When the link is missing, the default is written back to the INI file, so later
            ' reads find it.
            If qrzMngNomeWeb = "" Then
                qrzMngNomeWeb = "https://www.qrz.com/db/"
                ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", qrzMngNomeWeb)
            End If
            Process.Start(qrzMngNomeWeb & TextManager.Text)
        Catch ex As Exception
        End Try
        Cursor = Windows.Forms.Cursors.Default

    End Sub

    Private Sub BtnInfoVintage_Click(sender As Object, e As EventArgs) Handles BtnInfoVintage.Click
        Try
            ' Loads the vintage table and makes the grid read-only, with single full-row
            ' selection.
            DataGridVintage.DataSource = BBL.ObjDxcc.GetDataTableVintage
            With DataGridVintage
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .MultiSelect = False
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 7, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 7, FontStyle.Bold)
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridVintage_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridVintage.CellDoubleClick
        Try
            ' With full-row selection, the double-clicked row is the selected one, so this reads
            ' the clicked column from that row.
            TextVintage.Text = DataGridVintage.SelectedRows(0).Cells(e.ColumnIndex).Value
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListVintage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListVintage.SelectedIndexChanged
        Try
            TextVintage.Text = ListVintage.SelectedItem
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps the first two letters of the credit choice to one code: AW to A, AP to P, RE to R and
    ''' NO to N. Any other text passes an empty code. The credit is written only for a saved QSO.
    ''' </summary>
    Private Sub BtnSaveCredit_Click(sender As Object, e As EventArgs) Handles BtnSaveCredit.Click
        Try
            Dim parCredit As String = String.Empty
            Select Case CmbCreditDxcc.Text.ToUpper.PadRight(2).Substring(0, 2)
                Case "AW"
                    parCredit = "A"
                Case "AP"
                    parCredit = "P"
                Case "RE"
                    parCredit = "R"
                Case "NO"
                    parCredit = "N"
            End Select
            If IDqso > 0 Then BBL.SetCreditOnTableAWD("dxcc", IDqso, parCredit, "", True)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnLocator_Click(sender As Object, e As EventArgs) Handles BtnLocator.Click
        Try
            ' At least four locator characters are needed before the grid lookup page is opened;
            ' the base link is read from the INI file or defaulted like the QRZ link.
            If TextLOC.Text.Length < 4 Then Exit Sub
            Cursor = Windows.Forms.Cursors.WaitCursor
            Dim nomeWeb = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "LinkToLookUpGrid")  'https://www.levinecentral.com/ham/grid_square.php?Grid=JN62
            If nomeWeb = "" Then
                nomeWeb = "https://www.levinecentral.com/ham/grid_square.php?Grid="
                ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "LinkToLookUpGrid", nomeWeb)
            End If
            Process.Start(nomeWeb & TextLOC.Text)
        Catch ex As Exception
        End Try
        Cursor = Windows.Forms.Cursors.Default

    End Sub

    Private Sub BtnHamQth_Click(sender As Object, e As EventArgs) Handles BtnHamQth.Click

        If Not TextCall.Text = "" Then
            Try
                Cursor = Windows.Forms.Cursors.WaitCursor

                ' The page is opened for the call returned by BBL.GetOwnCallforCallbook, not for
                ' the raw text in the box.
                Dim callSearch = BBL.GetOwnCallforCallbook(TextCall.Text)
                Process.Start("https://www.hamqth.com/" & callSearch)
            Catch ex As Exception
            End Try
            Cursor = Windows.Forms.Cursors.Default
        End If


    End Sub

    Private Sub BtnQrz_Click_1(sender As Object, e As EventArgs) Handles BtnQrz.Click
        If Not TextCall.Text = "" Then
            Try
                Cursor = Windows.Forms.Cursors.WaitCursor
                Dim callSearch = BBL.GetOwnCallforCallbook(TextCall.Text)
                Dim qrzMngNomeWeb = ""
                qrzMngNomeWeb = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
                If qrzMngNomeWeb = "" Then
                    qrzMngNomeWeb = "https://www.qrz.com/db/"
                    ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", qrzMngNomeWeb)
                End If
                Process.Start(qrzMngNomeWeb & callSearch)
            Catch ex As Exception
            End Try
            Cursor = Windows.Forms.Cursors.Default
        End If

    End Sub
    Private Sub BtnPreferred_Click(sender As Object, e As EventArgs) Handles BtnPreferred.Click
        ' The call is added to the preferred list only if it is not already there.
        If Not VistaLogOM.VarUser.ListOfMyFriends.Contains(TextCall.Text) Then BBL.AggiungePreferito(TextCall.Text)
    End Sub

#End Region ' VisualBasic

#Region " Check Clipboard "

    ''' <summary>
    ''' Treats clipboard text of 3 to 19 characters, not blank and different from the current call,
    ''' as a new call to look up. Clearing the clipboard stops the same text from being taken again.
    ''' </summary>
    Private Sub CheckClipBoard()
        Dim testo As String = My.Computer.Clipboard.GetText
        If Not String.IsNullOrWhiteSpace(testo) AndAlso (testo.Length > 2 And testo.Length < 20) AndAlso testo <> TextCall.Text Then
            My.Computer.Clipboard.Clear()
            TextCall.Text = testo
            ' Setting Text clears Modified, so it is set back to True to make the box look like
            ' typed input.
            TextCall.Modified = True
            FindDataCall(False, False)
        End If
    End Sub
    Private Sub chkClipboard_Click(sender As Object, e As EventArgs) Handles chkClipboard.Click

        ' Turning the option on first clears the clipboard, so old content is not taken as a call.
        ' The choice is saved as "1" or "0" in the INI file.
        If chkClipboard.Checked Then
            My.Computer.Clipboard.Clear()
            ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "1")
        Else
            ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "0")
        End If
    End Sub
    Private Sub chkApriQrz_Click(sender As Object, e As EventArgs) Handles chkApriQrz.Click
        If chkApriQrz.Checked Then
            ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "Auto-Open-QRZ", "1")
        Else
            ModuleGlobal.ScriviFileIniBBlogger("MainConfiguration", "Auto-Open-QRZ", "0")
        End If
    End Sub
#End Region ' Check Clipboard

#Region " Frequenza "

    ''' <summary>
    ''' Turns hertz into megahertz with four decimals and always a dot as separator. For example,
    ''' 14074000 becomes 14.074 and then "14.0740". Zero, negative values and errors return an empty
    ''' string.
    ''' </summary>
    Private Function ConvertiFrequenza(ByVal ParFreq As Long) As String
        Try
            Dim Sfreq As String = ""
            Dim freq As Double = ParFreq / 1000000
            If freq > 0 Then
                Sfreq = Format(freq, "#0.0000").Replace(",", ".")
            End If
            Return Sfreq
        Catch ex As Exception
            Return ""
        End Try

    End Function

#End Region ' Frequenza

End Class
