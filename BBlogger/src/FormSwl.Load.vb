' Sets up and closes the SWL logging form. On load it translates the captions, fills the band and
' mode lists from the favorite flags and restores the window placement and rotator settings from
' the INI file. It then either prepares a blank entry or fills every field from a stored record
' through LoadQso. IDqso drives this split: zero means a new entry, which starts the UTC timer,
' the clipboard option, WSJT-X listening and CAT band sync, while a nonzero value hides these and
' shows the QSL buttons. WriteCallToQso lets other code push a spotted or received contact into
' the fields, and the key handler maps shortcuts to close, save and lookup.
Option Explicit On
Imports System.Data
Imports System.Drawing

Partial Public Class FormSwl
    Inherits System.Windows.Forms.Form

#Region "USER CODE"

    ''' <summary>
    ''' Only a new-entry form stops WSJT-X listening and clears FormNewQSOAperto when it closes,
    ''' since only that path started them at load.
    ''' </summary>
    Private Sub FormQSO_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If IDqso = 0 Then
            FermaWsjtx()
            FormNewQSOAperto = False
        End If
        Try
            ' Placement is saved only when the form is not minimized, so the next load does not
            ' restore a minimized window's position and size.
            If Me.WindowState <> FormWindowState.Minimized Then
                ScriviFileIniBBlogger("MainConfiguration", "SWLFormLoc", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
                ScriviFileIniBBlogger("MainConfiguration", "SWLFormSize", Me.Width.ToString & "," & Me.Height.ToString)
            End If
        Catch ex As Exception
        End Try

        ' The two DXCC windows are closed in separate Try blocks, so a failure closing the first
        ' does not stop the second from closing.
        Try
            If Not IsNothing(System.Windows.Forms.Application.OpenForms.Item("FormStatusDxcc")) Then
                System.Windows.Forms.Application.OpenForms.Item("FormStatusDxcc").Close()
            End If
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(System.Windows.Forms.Application.OpenForms.Item("FormDxcc")) Then
                System.Windows.Forms.Application.OpenForms.Item("FormDxcc").Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormDataLog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        'F12
        If (e.Control = True And e.KeyCode = Keys.S Or e.KeyCode = Keys.F12) Then
            LogInDB(True)
        End If
        ' Ctrl+Enter and Alt+Enter both mark the call box as modified before calling FindDataCall.
        ' They differ only in the argument they pass, False or True.
        If e.Control = True And e.KeyCode = Keys.Enter Then
            Me.TextCall.Modified = True
            FindDataCall(False)
        End If
        'NON CANCELLA I CAMPI
        If e.Alt = True And e.KeyCode = Keys.Enter Then
            Me.TextCall.Modified = True
            FindDataCall(True)
        End If

    End Sub

#End Region

#Region "SUB"


    ''' <summary>
    ''' Shows or hides the LoTW and eQSL labels for the call in TextCall. On an empty call, or if a
    ''' lookup throws, the labels keep their previous state.
    ''' </summary>
    Private Sub CheckForUserLotwEqsl()
        Try
            If TextCall.Text = "" Then Exit Sub
            Dim MyCallForCallbook As String = bbl.GetOwnCallforCallbook(TextCall.Text)
            LblLotw.Visible = aw.IsUserLOTW(MyCallForCallbook)
            LblEqsl.Visible = aw.IsUserEQSLAG(MyCallForCallbook)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here: the award control and the band and mode lists must exist before the
    ''' new-entry or edit branch runs, because RefreshForNewQso and LoadQso fill them.
    ''' </summary>
    Private Sub FormDataLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnForceDxcc.Text = bbl.GetResource("String184")
        BtnSave.Text = bbl.GetResource("String208")
        BtnSaveNoClr.Text = bbl.GetResource("BtnSaveNoClr")
        LblNomeOM.Text = bbl.GetResource("String158")
        Label5.Text = bbl.GetResource("String68")
        Label4.Text = bbl.GetResource("String69")
        Me.Text = bbl.GetResource("String212")
        ' The time separator follows the current culture's time string. For example, a culture
        ' that prints "14.05" gets the pattern "HH.mm".
        If Now.ToString.Contains(":") Then
            TimePicker.CustomFormat = "HH:mm"
            TimePicker2.CustomFormat = "HH:mm"
        Else
            TimePicker.CustomFormat = "HH.mm"
            TimePicker2.CustomFormat = "HH.mm"
        End If
        'rimuovi il tab award, in questa versione non gestito
        TabLog.TabPages.Remove(TabAward)
        ' The award control is created and wired even though its tab is removed, because LoadQso
        ' and the upDateQso handler work through varAwards.
        varAwards = New UCvariAwards
        aw = New ClassAward

        AddHandler varAwards.upDateQso, AddressOf AggiornaInfoQso
        varAwards.Dock = DockStyle.Fill
        TabAward.Controls.Add(varAwards)
        LoadFavorite()

        TabLog.TabPages.Remove(TabAward)
        ' The eQSL button appears only when both the eQSL user name and the password are
        ' non-empty.
        If VistaLogOM.EQSLUSER <> "" And VistaLogOM.EQSLPSW <> "" Then
            Me.BtnEqsl.Visible = True
        Else
            Me.BtnEqsl.Visible = False
        End If

        If IDqso = 0 Then
            Me.btnVediQsl.Visible = False
            Me.btnSendQSLPerEmail.Visible = False

            ' New entries run award checks at once. In edit mode nonVerificare stays True while
            ' LoadQso fills the fields, and LoadQso sets it back to False at its end.
            varAwards.nonVerificare = False
            Me.TimerUtc.Start()
            RefreshForNewQso()
        Else
            Me.BtnReverse.Enabled = False
            Me.BtnDate.Visible = False
            Me.btnVediQsl.Visible = True
            Me.btnSendQSLPerEmail.Visible = True
            varAwards.nonVerificare = True
            LoadQso()
        End If

        ' My-locator fallback order: the value from the loaded record, then strMyLocator, then the
        ' profile locator.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                TxtMyLocator.Text = strMyLocator
            Else
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
        End If

        LblbearingShort.Text = String.Empty
        LblTimeDx.Text = String.Empty
        LblbearingShort.Visible = False
        LblTimeDx.Visible = False
        Dim strToolTip As String = "Y= qsl via Bureau" & vbCrLf &
            "D= qsl direct" & vbCrLf &
            "N= qsl not received" & vbCrLf &
            "I= qsl rejected/invalid" & vbCrLf

        Dim strToolTipQSLs As String = "Y= qsl via Bureau" & vbCrLf &
            "D= qsl direct" & vbCrLf &
            "I= qsl not to send" & vbCrLf &
            "N= qsl not yet sent" & vbCrLf &
            "O= OQRS On-line QSL Request"
        ToolTip1.SetToolTip(CmbQslS, strToolTipQSLs)
        ToolTip1.SetToolTip(CmbQslR, strToolTip)
        TextCall.Font = New Font(BBL.MyFont.FontFamily, TextCall.Font.Size, TextCall.Font.Style)
        TextCall2.Font = New Font(BBL.MyFont.FontFamily, TextCall2.Font.Size, TextCall2.Font.Style)
        TextManager.Font = New Font(BBL.MyFont.FontFamily, TextManager.Font.Size, TextManager.Font.Style)
        TextCall.Select()
        CheckSincroBKT.Visible = False
        CheckSincroBKT.Checked = False
        BtnCat.Visible = False
        ' The CAT button appears if any one of the five CAT flags is set. The band-sync box is
        ' offered only for new entries.
        If BBL.usaCATic7000 = True Or BBL.usaCATic706 = True Or BBL.usaCATmulti = True Or BBL.usaCATic7100 = True Or BBL.usaCATic7300 = True Then
            BtnCat.Visible = True
            If IDqso = 0 Then
                CheckSincroBKT.Visible = True
                ' Val of a missing or empty INI value gives 0, so the box starts unchecked. Any
                ' nonzero number checks it and starts the sync at once.
                CheckSincroBKT.Checked = If(Val(LeggeFileIniBBLogger("MainConfiguration", "SincroBkt")) = 0, False, True)
                If CheckSincroBKT.Checked = True And IDqso = 0 Then
                    SincronizzaBKT()
                End If
            End If
        End If
        If IDqso = 0 Then
            FormNewQSOAperto = True
            chkClipboard.Visible = True
            ' With the clipboard option set to "1", the system clipboard is emptied when the form
            ' opens, before the box is checked.
            If LeggeFileIniBBLogger("MainConfiguration", "ClipBoard") = "1" Then
                My.Computer.Clipboard.Clear()
                chkClipboard.Checked = True
            Else
                chkClipboard.Checked = False
            End If
        Else
            chkClipboard.Visible = False
            chkClipboard.Checked = False
        End If
        'se devo leggere da wsjtx flog in ascolto
        If LeggeFileIniBBLogger("WSJT_I", "WSJT-X") = "1" And IDqso = 0 Then
            AvviaWsjtx()
        Else
            ' The WSJT-X group is hidden only in edit mode. A new entry with the option off still
            ' shows it.
            If IDqso <> 0 Then gpWsjtx.Visible = False
        End If


        ' Placement is stored as "X,Y" and "W,H". For example, "120,80" places the form at
        ' (120,80). A missing key splits into one element, so the form is centered. A non-numeric
        ' part throws into the Catch, which also skips the rotator setup below.
        Try
            Dim locArray() As String = LeggeFileIniBBLogger("MainConfiguration", "SWLFormLoc").Split(",")
            Dim sizeArray() As String = LeggeFileIniBBLogger("MainConfiguration", "SWLFormSize").Split(",")
            Dim posX As Integer
            Dim posY As Integer
            If locArray.Length = 2 Then
                posX = CType(locArray(0), Integer)
                posY = CType(locArray(1), Integer)
                Me.Location = New Point(posX, posY)
            Else
                Me.StartPosition = FormStartPosition.CenterScreen
            End If
            If sizeArray.Length = 2 Then
                Me.Width = CType(sizeArray(0), Integer)
                Me.Height = CType(sizeArray(1), Integer)
            End If
            'Rotore
            Dim strTmp As String = ""
            strTmp = LeggeFileIniBBLogger("Rotator", "Port")
            If String.IsNullOrEmpty(strTmp) Then
                strTmp = "12000"
                ScriviFileIniBBlogger("Rotator", "port", strTmp)
            End If
            txtRtrUDP.Text = strTmp
            strTmp = LeggeFileIniBBLogger("Rotator", "IP")
            If String.IsNullOrEmpty(strTmp) Then
                strTmp = "127.0.0.1"
                ScriviFileIniBBlogger("Rotator", "IP", strTmp)
            End If
            txtRtrIP.Text = strTmp
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' A QSL e-mail date with a year after 1900 counts as sent: the button turns red and its
    ''' tooltip shows the long-format date. Any other date makes it lime. A Nothing date leaves the
    ''' button unchanged.
    ''' </summary>
    Private Sub AggiornaTastoInviaEmail(datiQSo As ClassBBlogger.QSOLOG)
        If Not IsNothing(datiQSo.QSlsByEmail) Then
            If datiQSo.QSlsByEmail.Year > 1900 Then
                btnSendQSLPerEmail.BackColor = Color.Red
                ToolTip1.SetToolTip(btnSendQSLPerEmail, bbl.GetResource("QSLInviataIl") & datiQSo.QSlsByEmail.ToString("D"))
            Else
                btnSendQSLPerEmail.BackColor = Color.Lime
                ToolTip1.SetToolTip(btnSendQSLPerEmail, bbl.GetResource("QSLInviaPerEmail"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Favorites are semicolon-separated Booleans, one per enum value, in order. The last element
    ''' after the final ";" is never read. For example, "True;False;True;" adds the names of enum
    ''' values 0 and 2, with underscores removed.
    ''' </summary>
    Private Sub LoadFavorite()
        Dim cont As Integer = 0
        Dim Bds As ClassBBlogger.OMBand = ClassBBlogger.OMBand._2190m
        Dim mde As ClassBBlogger.OMMode = ClassBBlogger.OMMode.AM
        CmbBanda.Items.Clear()
        CmbModo.Items.Clear()
        If VistaLogOM.FAVORITEBANDS.Length >= 1 Then
            Dim arrB() As String = VistaLogOM.FAVORITEBANDS.Split(";")
            For cont = 0 To arrB.Length - 2
                If CType(arrB(cont), Boolean) = True Then
                    Bds = cont
                    CmbBanda.Items.Add(Bds.ToString.Replace("_", ""))
                End If
            Next
        Else
            ' With no favorites saved, every enum name is listed. Custom modes are appended in
            ' both cases.
            Dim elencoBand As String() = System.Enum.GetNames(GetType(ClassBBlogger.OMBand))
            For Each sBands As String In elencoBand
                CmbBanda.Items.Add(sBands.Replace("_", ""))
            Next
        End If
        If VistaLogOM.FAVORITEMODES.Length >= 1 Then
            Dim arrM() As String = VistaLogOM.FAVORITEMODES.Split(";")
            For cont = 0 To arrM.Length - 2
                If CType(arrM(cont), Boolean) = True Then
                    mde = cont
                    CmbModo.Items.Add(mde.ToString)
                End If
            Next
        Else
            Dim elencoModo As String() = System.Enum.GetNames(GetType(ClassBBlogger.OMMode))
            For Each sMode As String In elencoModo
                CmbModo.Items.Add(sMode)
            Next
        End If
        For Each cmode As String In VistaLogOM.CustomModes
            CmbModo.Items.Add(cmode)
        Next
        Try
            ' The INI default band and mode are applied. If either comes out empty, the first list
            ' item is selected, and ChangeBand then runs for the resulting band.
            CmbBanda.Text = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultBand")
            If CmbBanda.Text = "" Then CmbBanda.SelectedIndex = 0
            CmbModo.Text = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultMode")
            If CmbModo.Text = "" Then CmbModo.SelectedIndex = 0
        Catch ex As Exception
        End Try
        ChangeBand()
    End Sub

    ''' <summary>
    ''' Shows the given text followed by the localized invalid-code notice, in a critical message
    ''' box.
    ''' </summary>
    Private Sub AwardSyntaxInvalid(message As String)
        MsgBox(message & vbCr & bbl.GetResource("StrIncorrectcode"), MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' With ChangeCall True and a non-empty call, this replaces the call, mode, band, frequency,
    ''' comment and time, then runs FindDataCall. With ChangeCall False it fills only the non-empty
    ''' comment, locator, name and QTH, leaving the call alone.
    ''' </summary>
    Public Sub WriteCallToQso(ParQSO As ClassBBlogger.QSOLOG, ChangeCall As Boolean)
        'scrive al volo nella mascherina di inserimento i dati del qso
        If ParQSO.CALLSIGN <> "" And ChangeCall = True Then
            ' spotRCV is True only while this block runs.
            spotRCV = True
            TextCall.Text = ParQSO.CALLSIGN
            If ParQSO.MODO <> "" Then
                ' FindStringExact matches a whole item, ignoring case. A mode that is only the prefix
                ' of an existing item is therefore added. Example: "FT" when "FT8" is listed.
                If CmbModo.FindStringExact(ParQSO.MODO, 0) = -1 Then
                    CmbModo.Items.Add(ParQSO.MODO)
                    CmbModo.Text = ParQSO.MODO
                Else
                    CmbModo.Text = ParQSO.MODO
                End If
            End If
            If ParQSO.BANDA <> "" Then
                If CmbBanda.FindStringExact(ParQSO.BANDA, 0) = -1 Then
                    CmbBanda.Items.Add(ParQSO.BANDA)
                    CmbBanda.Text = ParQSO.BANDA
                Else
                    CmbBanda.Text = ParQSO.BANDA
                End If
                ChangeBand()
            End If
            ' Only a frequency containing "." is copied. For example, "14.074" is taken and
            ' "14074" is ignored.
            If ParQSO.FREQ.Contains(".") Then
                TextFreq.Text = ParQSO.FREQ
            End If
            TextCall.Modified = True
            TextComment.Text = ParQSO.COMMENT
            ' A QSO date after 1948 freezes the time fields: the UTC timer stops, the date button
            ' turns red with "M", and the end time is set one minute after the start, so 14:05
            ' gives 14:06. Otherwise the timer keeps the time live.
            If ParQSO.DateQSLr.Year > 1948 Then
                Dim appData As DateTime = ParQSO.DateQSLr
                TimerUtc.Stop()
                BtnDate.BackColor = Color.Red
                BtnDate.Text = "M"
                DatePicker.Value = appData
                TimePicker.Value = appData
                TimePicker2.Value = appData.AddMinutes(1)
            Else
                TimerUtc.Start()
            End If
            FindDataCall(False)
            spotRCV = False
        End If
        If ChangeCall = False Then
            If ParQSO.COMMENT <> "" Then
                TextComment.Text = ParQSO.COMMENT
            End If
            If ParQSO.LOCATOR <> "" Then
                TextLOC.Text = ParQSO.LOCATOR
            End If
            If ParQSO.NAMEOM <> "" Then
                TextNameOM.Text = ParQSO.NAMEOM
            End If
            If ParQSO.QTH <> "" Then
                TextQth.Text = ParQSO.QTH
            End If
        End If
    End Sub

    ''' <summary>
    ''' The last column fills the remaining width. With no columns the index is -1, and the Catch
    ''' absorbs the resulting error.
    ''' </summary>
    Private Sub SetGridStyleIota()
        Try
            With DataGridIota
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .MultiSelect = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                .Columns(.ColumnCount - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch ex As Exception
        End Try

    End Sub
    Private Sub CmbQslS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbQslS.SelectedIndexChanged
        SettaDatarioQslS()
    End Sub

    Private Sub CmbQslR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbQslR.SelectedIndexChanged
        SettaDatarioQsR()
    End Sub

    ''' <summary>
    ''' A year before 1948 means the 1900 "no date" value. Today's date is put in first, so that
    ''' SettaDatarioQslS can enable the picker when the status allows it.
    ''' </summary>
    Private Sub BtnDateQsls_Click(sender As Object, e As EventArgs) Handles BtnDateQsls.Click
        If DatarioQsls.Value.Year < 1948 Then DatarioQsls.Value = Now().Date
        SettaDatarioQslS()
    End Sub

    Private Sub Btndateqslr_Click(sender As Object, e As EventArgs) Handles Btndateqslr.Click
        If DatarioQslr.Value.Year < 1948 Then DatarioQslr.Value = Now().Date
        SettaDatarioQsR()
    End Sub

    ''' <summary>
    ''' The received-QSL date is kept only for status Y or D with a year after 1948. Otherwise the
    ''' picker is disabled, drawn in a 1pt strikeout font and reset to 1900-01-01, which the year
    ''' checks treat as no date.
    ''' </summary>
    Private Sub SettaDatarioQsR()
        Dim fontHide As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontShow As New Font("Tahoma", 8, FontStyle.Bold)
        If (CmbQslR.Text = "Y" Or CmbQslR.Text = "D") And DatarioQslr.Value.Year > 1948 Then
            DatarioQslr.Enabled = True
            DatarioQslr.Font = fontShow
        Else
            DatarioQslr.Enabled = False
            DatarioQslr.Font = fontHide
            DatarioQslr.Value = New DateTime(1900, 1, 1)
        End If
    End Sub

    Private Sub SettaDatarioQslS()
        Dim fontHide As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontShow As New Font("Tahoma", 8, FontStyle.Bold)
        ' The sent-QSL date also allows status O, unlike the received side.
        If (CmbQslS.Text = "Y" Or CmbQslS.Text = "D" Or CmbQslS.Text = "O") And DatarioQsls.Value.Year > 1948 Then
            DatarioQsls.Enabled = True
            DatarioQsls.Font = fontShow
        Else
            DatarioQsls.Enabled = False
            DatarioQsls.Font = fontHide
            DatarioQsls.Value = New DateTime(1900, 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the record for IDqso, copies its DXCC fields into nDxcc and fills every control from
    ''' it.
    ''' </summary>
    Private Sub LoadQso()
        Try
            editQso = bbl.GetDataQSo(IDqso, 0)
            With editQso
                nDxcc.CONT = editQso.WAC
                nDxcc.COUNTRY = editQso.DXCC
                nDxcc.CQ_ZONE = editQso.WAZ
                nDxcc.WPX = editQso.WPX
                nDxcc.ITU_ZONE = editQso.ITU
                nDxcc.ID_PREF = editQso.ID_PFX
                nDxcc.CODEDXCC = editQso.CODEDXCC
                LblCountry.Text = .DXCC
                LblCO.Text = .WAC
                TxtCQ.Text = .WAZ
                TxtItu.Text = .ITU
                LblPfx.Text = .WPX
                PictFlag.Image = Nothing
                ' A flag is loaded only for a positive DXCC code, using "_" followed by the code.
                ' For example, code 230 gives "_230".
                If .CODEDXCC > 0 Then
                    PictFlag.Image = bbl.LoadFlagCountry("_" & .CODEDXCC)
                End If
                PictFlag.Refresh()
                TextCall.Text = .CALLSIGN
                TextCall2.Text = .CALLSIGN2
                DatePicker.Value = .DATAUTC_ON
                TimePicker.Value = .DATAUTC_ON
                TimePicker2.Value = .DATAUTC_OFF
                TxtMyLocator.Text = .MyLocator
                If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
                    TxtMyLocator.Text = VistaLogOM.LOCATOR
                    .MyLocator = VistaLogOM.LOCATOR
                End If

                ' A stored mode or band missing from the favorite lists is added, so the record's
                ' value can still be shown.
                If CmbModo.FindStringExact(.MODO, 0) = -1 Then
                    CmbModo.Items.Add(.MODO)
                    CmbModo.Text = .MODO
                Else
                    CmbModo.Text = .MODO
                End If
                If CmbBanda.FindStringExact(.BANDA, 0) = -1 Then
                    CmbBanda.Items.Add(.BANDA)
                    CmbBanda.Text = .BANDA
                Else
                    CmbBanda.Text = .BANDA
                End If

                TextQth.Text = .QTH
                TextNameOM.Text = .NAMEOM
                ' The QSL dates are set in their own Try, so a date the pickers reject does not
                ' stop the remaining fields from loading.
                Try
                    DatarioQslr.Value = .DateQSLr
                    DatarioQsls.Value = .DateQSLs
                Catch ex As Exception
                End Try

                CmbQslR.Text = .QSLr
                CmbQslS.Text = .QSLs
                CmbRstr.Text = .RSTr
                CmbRsts.Text = .RSTs
                CmbEQslr.Text = .eQslr
                CmbEQslS.Text = .eQsls
                TextManager.Text = .QSL_MANAGER
                TextComment.Text = .COMMENT

                TxtIota.Text = .IOTA_REF
                LblIslandIota.Text = .IOTA_GROUP
                If .ISLAND_ID <> "" Then
                    Dim islad As String = aw.GetIotaIslandNameFromID(.ISLAND_ID).ToUpper
                    If islad <> "" Then
                        ' The island name is added as an item only when the list is empty.
                        ' Otherwise only the text is set.
                        If CmbIslands.Items.Count = 0 Then
                            CmbIslands.Items.Add(islad)
                            CmbIslands.Text = islad
                        Else
                            CmbIslands.Text = islad
                        End If
                    End If
                End If
                TextLOC.Text = .LOCATOR
                TextFreq.Text = .FREQ
                Textqrb.Text = (.QRB)

                AggiornaTastoInviaEmail(editQso)
                varAwards.LoadControlAward(editQso)
                varAwards.LoadAwardsOfQSO(editQso)
                AggiornaAwards(editQso)

            End With
        Catch ex As Exception
        End Try
        ' This runs after the Try, so award checks are switched back on even if loading failed.
        varAwards.nonVerificare = False
    End Sub

#End Region

End Class
