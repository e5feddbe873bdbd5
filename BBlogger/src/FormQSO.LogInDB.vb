' Saves the contact entered on the form and keeps the form's IOTA, timing and helper-window state
' in step. LogInDB checks the input, builds a QSOLOG from the controls and nDxcc, and runs the
' award checks. When IDqso is zero it inserts the record, then forwards it to the enabled online
' logs, the award and vintage tables and the UDP targets, and clears the form. Otherwise it
' updates the record and closes the form. The IOTA handlers act only on a six-character code with
' a dash at index 2; they copy the reference into editQso and look up islands, QTH and duplicates.
' The timer keeps the ON/OFF pickers on UTC unless timeManuale or timeOnWsjt is set.
Imports BBlogger.ClassPSTRotator
Imports BBlogger.ClassRigControl
Imports BBlogger.ModuleGlobal
Imports BBlogger.ClassBBlogger
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Net.Mail

Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the QSOLOG from the controls, then branches on IDqso. Any exception in the outer Try,
    ''' such as a zone conversion failure, is shown as a message and nothing more runs.
    ''' </summary>
    Private Sub LogInDB()

        Try
            ' The callbook page opens before validation, so it opens even when the save is then
            ' refused for a missing call or country.
            If chkApriQrz.Checked And TextCall.Text.Length > 0 Then
                Try
                    Cursor = Cursors.WaitCursor
                    Dim Strcall As String = BBL.GetOwnCallforCallbook(TextCall.Text)
                    Dim StrLink As String = ""
                    ' If the INI entry is empty, the default link is used and written back, so
                    ' later calls read it from the file.
                    StrLink = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
                    If StrLink = "" Then
                        StrLink = "https://www.qrz.com/db/"
                        ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", StrLink)
                    End If
                    ' The inner Catch swallows a failure to open the page, so the save goes on.
                    Process.Start(StrLink & Strcall)
                Catch ex As Exception
                    ' unable to connect to the Internet
                End Try
            End If
            ' Both the call and the resolved country must be non-empty; otherwise focus returns to
            ' the call box and nothing is saved.
            If TextCall.Text = String.Empty Or LblCountry.Text = String.Empty Then
                MsgBox(BBL.GetResource("String20"), MsgBoxStyle.Exclamation)
                TextCall.Select()
                Exit Sub
            End If

            ' TextCallDxcc runs when no prefix is shown, before the nDxcc values are copied below.
            If LblPfx.Text = String.Empty Then TextCallDxcc()

            ' Ricevo un nuovo qso da loggare
            Dim newqso As New QSOLOG
            ' The record is reset with the station profile's defaults before each field is set
            ' from the form.
            BBL.ClearQSO(newqso, VistaLogOM)
            newqso.CALLSIGN = TextCall.Text.Trim
            newqso.CALLSIGN2 = String.Empty
            ' Both ON and OFF take their date from DatePicker and only the time from each picker.
            ' For ON 23:59:30 and OFF 00:00:30, OFF becomes 00:00:30 on the next day.
            newqso.DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day _
                                         , TimePicker.Value.Hour, TimePicker.Value.Minute, TimePicker.Value.Second)
            newqso.DATAUTC_OFF = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day _
                                          , TimePicker2.Value.Hour, TimePicker2.Value.Minute, TimePicker2.Value.Second)
            If newqso.DATAUTC_OFF < newqso.DATAUTC_ON Then newqso.DATAUTC_OFF = newqso.DATAUTC_OFF.AddDays(1)
            newqso.MODO = CmbModo.Text
            newqso.BANDA = CmbBanda.Text
            newqso.QTH = TextQth.Text.Trim
            newqso.DXCC = LblCountry.Text.Trim
            newqso.WAC = LblCO.Text.Trim
            ' Both zone fields must hold whole numbers in Short range. Otherwise CShort throws,
            ' and the outer Catch drops the whole save with a message.
            newqso.WAZ = CShort(TxtCQ.Text.Trim)
            newqso.ITU = CShort(TxtItu.Text.Trim)
            newqso.NAMEOM = TextNameOM.Text.Trim
            ' These three values come from the shared nDxcc lookup result, not from controls, so
            ' they reflect the last DXCC resolution.
            newqso.WPX = nDxcc.WPX
            newqso.CODEDXCC = nDxcc.CODEDXCC
            newqso.ID_PFX = nDxcc.ID_PREF
            newqso.QSLs = CmbQslS.Text
            newqso.QSLr = CmbQslR.Text

            ' A picker year of 1900 or earlier counts as no date and stores 1/1/1900, the same
            ' empty-date value later passed to Aggiornamento_EQSL_LOTW.
            If DatarioQsls.Value.Year > 1900 Then newqso.DateQSLs = DatarioQsls.Value.ToShortDateString Else newqso.DateQSLs = #1/1/1900#
            If DatarioQslr.Value.Year > 1900 Then newqso.DateQSLr = DatarioQslr.Value.ToShortDateString Else newqso.DateQSLr = #1/1/1900#

            newqso.RSTr = CmbRstr.Text.Trim
            newqso.RSTs = CmbRsts.Text.Trim
            newqso.QSL_MANAGER = TextManager.Text
            newqso.TIPO_LOG = VistaLogOM.TIPOLOG
            newqso.PROPAGAZIONE = CmbProp.Text
            newqso.SATNAME = CmbSat.Text
            newqso.SATMODE = CmbSatmode.Text
            newqso.COMMENT = TextComment.Text
            newqso.IOTA_GROUP = LblIslandIota.Text
            newqso.IOTA_REF = TxtIota.Text
            If CmbIslands.Text <> "" Then
                newqso.ISLAND_ID = aw.GetIotaIdFromIslandName(CmbIslands.Text)
            Else
                newqso.ISLAND_ID = String.Empty
            End If
            newqso.LOCATOR = TextLOC.Text.Trim
            newqso.eQslr = CmbEQslr.Text
            newqso.eQsls = CmbEQslS.Text
            newqso.LotwQslr = CmbLotwR.Text
            newqso.LotwQsls = CmbLotwS.Text
            ' Val yields 0 for non-numeric text rather than throwing, unlike the zone fields
            ' above.
            newqso.QRB = Val(Textqrb.Text)
            newqso.ClubLogQslr = IIf(CnfClubLog.Checked, "Y", "N")
            newqso.FREQ = BBL.FrequencyToString(TextFreq.Text)
            newqso.PWR = POWER.Value
            newqso.ID = IDqso
            ' Each upload flag is read from the button colour: only Lime gives "Y", any other
            ' colour gives "N".
            If BtnHrdNet.BackColor = Color.Lime Then newqso.Hrdnet = "Y" Else newqso.Hrdnet = "N"
            If BtnEnzoLog.BackColor = Color.Lime Then newqso.ENZOLOG = "Y" Else newqso.ENZOLOG = "N"
            If BtnClubLog.BackColor = Color.Lime Then newqso.CLUBLOG = "Y" Else newqso.CLUBLOG = "N"

            ' Blank locator and operator boxes are filled from the station profile and stay
            ' filled, because RefreshForNewQso does not clear them.
            If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then TxtMyLocator.Text = VistaLogOM.LOCATOR
            newqso.MyLocator = TxtMyLocator.Text
            If String.IsNullOrWhiteSpace(TxtOperatore.Text) Then TxtOperatore.Text = VistaLogOM.MYCALL
            newqso.Operatore = TxtOperatore.Text
            ' SUB PER CHECK AWARD

            varAwards.LoadAndCheckAward(newqso)
            ' Both award checkers run before saving, so anything they attach to newqso is stored
            ' with it; REF_MyAWD is read after the insert.
            varMyAwards.LoadAndCheckAward(newqso)

            If TextManager.Text <> "" Then
                ' AGGIORNA LISTA CALL 
                Dim am As New ClassBBlogger.InfoManager
                ' The manager entry is tagged with the current four-digit year from the local
                ' clock.
                am.ManagerYear = Now.ToString("yyyy") ' data + ora sistema
                am.ManagerCall = TextCall.Text
                am.Manager = TextManager.Text
                am.ManagerInfo = ""
                am.ManagerNotes = ""
                BBL.CheckingManager(am)

            End If

            ' IDqso zero means a new contact; any other value updates the existing record with
            ' that ID.
            If IDqso = 0 Then


                ' saving frequencies and default band and mode (see frequency text change event)
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultFreqBand" & CmbBanda.Text, TextFreq.Text)
                ' Each band keeps its own last frequency under a key that includes the band text,
                ' while band and mode each use a single key.
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultBand", CmbBanda.Text)
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultMode", CmbModo.Text)
                ' save qso
                If BBL.WriteNewQso(newqso, False, False, False) = SqlState.ExecSqlOK Then
                    ' newqso.ID started as IDqso, which is zero here, so a positive ID shows that
                    ' WriteNewQso set one. The online sends and extra inserts run only then.
                    If newqso.ID > 0 Then
                        ' ==================================== INVIO DATI A HRDLOG
                        If VistaLogOM.CodeHRDNet <> "" And VistaLogOM.UsaHrdlog = "Y" Then
                            usaMsgHrdLog = False
                            InviaQsoHrdNet(newqso)
                        End If
                        ' ==================================== INVIO DATI A ENZOLOG
                        If VistaLogOM.ENZOUSER <> "" And VistaLogOM.UsaENZOLOG = "Y" Then
                            ' EnzoLog forwarding also needs a dash in the user value; without one
                            ' nothing is sent, even when enabled.
                            If VistaLogOM.ENZOUSER.Contains("-") Then
                                usaMsgEnzoLog = False
                                InviaQsoEnzoLog(newqso)
                            End If
                        End If
                        ' ==================================== INVIO DATI A CLUBLOG
                        If VistaLogOM.ClubLogMail <> "" And VistaLogOM.ClubLogPSW <> "" Then
                            If VistaLogOM.UsaCLUBLOG = "Y" Then
                                usaMsgClubLog = False
                                InviaQsoClubLog(newqso)
                            End If
                        End If
                        ' ==================================== INVIO DATI A EQSL
                        If VistaLogOM.EQSLPSW <> "" And VistaLogOM.EQSLUSER <> "" Then
                            If VistaLogOM.UsaEQSLLOG = "Y" Then
                                ' After a successful eQSL send, the record is marked sent and
                                ' updated in the store with the "no date" values. ClubLogQslr is
                                ' recomputed as above.
                                If ClassWeb.InvioDatiEQSL(newqso, TextMsgEqsl.Text, False) = invioRet.INVIATO Then
                                    newqso.eQsls = "Y"
                                    newqso.ClubLogQslr = IIf(CnfClubLog.Checked, "Y", "N")
                                    BBL.Aggiornamento_EQSL_LOTW(True, True, newqso.ID, "Y", CmbEQslr.Text, "", "", False, newqso.ClubLogQslr, #1/1/1900#, #1/1/1900#, True)
                                End If
                            End If
                        End If

                        ' ==================================== CHECK AWARDS
                        If BBL.ListOfMyAwards.Count > 0 Then
                            ' Only references with a non-empty AWD_REF are stored against the new
                            ' ID, and only when the user has own awards defined.
                            For Each ks As MY_AWARD In newqso.REF_MyAWD
                                If ks.AWD_REF <> "" Then BBL.AddQsoInLogMyAwards(ks, newqso.ID)
                            Next
                        End If
                        ' ==================================== INSERT INTO VINTAGE 
                        If TextVintage.Text <> "" Then
                            BBL.InsertVintage(newqso, TextVintage.Text)
                        End If
                        ' The log grid is told about the contact only after a successful insert.
                        RaiseEvent UpdateGridLog(newqso)
                    End If
                End If
                ' This check runs whether or not the insert succeeded. When a form named FormFile
                ' is open, the contact is removed from the not-in-log table and this form closes.
                ' The UDP send, clearing and status resets below are skipped by Exit Sub.
                For Each frm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "FormFile" Then
                        ' cancella qso da tabella "LogInNonPresenti"
                        BBL.CancellaNotInLogImportato(newqso)
                        Me.Close()
                        Exit Sub
                    End If
                Next
                ' The UDP send sits outside the WriteNewQso result check, so it runs whatever the
                ' insert returned.
                InviaAdUdpAttivi(newqso)

                ' clear screen
                RefreshForNewQso()

            Else ' UPDATE QSO
                ' The update path does no online sends and no award inserts; it refreshes the
                ' grid, sends UDP and closes the form.
                BBL.UpdateQso(newqso)
                ' ==================================== INSERT INTO VINTAGE 
                If TextVintage.Text <> "" Then
                    BBL.AggiornaQsoVintage(newqso, TextVintage.Text)
                End If
                RaiseEvent UpdateGridLog(newqso)
                InviaAdUdpAttivi(newqso)

                Me.Close()
            End If
            ' Both branches clear the call-history grid and reset the DXCC status window, if those
            ' helper forms exist.
            If FStatusCALL IsNot Nothing Then FStatusCALL.GridQso.Rows.Clear()
            If FStatusDXCC IsNot Nothing Then FStatusDXCC.VarDxcc = 0 : FStatusDXCC.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub

    ''' <summary>
    ''' Three fixed slots, 0 to 2, are checked, so qsoudp must hold at least three entries. Each
    ''' active slot gets the contact in its own format.
    ''' </summary>
    Public Sub InviaAdUdpAttivi(q As QSOLOG)

        If qsoudp(0).InvioAttivo = True Then BBL.InviaQSOUDP(qsoudp(0).ip, qsoudp(0).port, qsoudp(0).formato, qsoudp(0).note, q)
        If qsoudp(1).InvioAttivo = True Then BBL.InviaQSOUDP(qsoudp(1).ip, qsoudp(1).port, qsoudp(1).formato, qsoudp(1).note, q)
        If qsoudp(2).InvioAttivo = True Then BBL.InviaQSOUDP(qsoudp(2).ip, qsoudp(2).port, qsoudp(2).formato, qsoudp(2).note, q)

    End Sub

    ''' <summary>
    ''' Clears the contact-specific fields for the next entry. Band, mode, frequency, my locator and
    ''' operator are left as they are. Power goes back to its default only in insert mode.
    ''' </summary>
    Private Sub RefreshForNewQso()

        CambiaColoreLocalManager(False)

        varAwards.ClearControl()
        BBL.ClearQSO(editQso, VistaLogOM)
        LblLotw.Visible = False
        LblEqsl.Visible = False

        ' The award and vintage tabs are removed here; they are expected to be added again by
        ' other code when needed.
        TabLog.TabPages.Remove(TabAward)
        TabLog.TabPages.Remove(TabVintage)
        TabLog.TabPages.Remove(TabMyAward)

        TextCall.BackColor = Color.White
        TextQth.Text = String.Empty
        TextManager.Text = String.Empty
        TextComment.Text = String.Empty
        TextNameOM.Text = String.Empty

        CmbQslR.Text = "N"
        CmbQslS.Text = BBL.QslsDefault
        CmbEQslr.Text = "N"
        CmbEQslS.Text = "N"
        CmbLotwR.Text = "N"
        CmbLotwS.Text = "N"

        LblCO.Text = String.Empty
        LblCountry.Text = String.Empty
        TxtCQ.Text = String.Empty
        TxtItu.Text = String.Empty
        LblPfx.Text = String.Empty
        ' The call box is cleared after the country and prefix labels, so any handler it triggers
        ' sees them already empty.
        TextCall.Text = String.Empty

        PictFlag.Image = Nothing

        LblInfoSub.Text = String.Empty
        LblbearingShort.Text = String.Empty
        LblTimeDx.Text = String.Empty
        LblIslandIota.Text = String.Empty
        TxtIota.Text = String.Empty
        LblbearingShort.Visible = False
        LblTimeDx.Visible = False

        TextLOC.Text = String.Empty
        Textqrb.Text = String.Empty

        DataGridIota.DataSource = Nothing

        ' Unlocking the ON time lets the UTC timer drive the date and ON time again.
        timeOnBloccato = False
        timerWsjtx = chkWsjtx.Checked

        ' reset DWCC 
        TextVintage.Text = String.Empty

        ' reset credit dxcc
        CmbCreditDxcc.Text = "None"

        If IDqso = 0 Then
            BtnSaveCredit.Enabled = False
            LoadPowerDefault()
        End If

        TextCall.Select()
    End Sub

    ''' <summary>
    ''' Makes the IOTA grid read-only, single-row select and auto-sized. The last column fills the
    ''' remaining width.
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
                ' With no columns the index is -1 and the call throws. The empty Catch makes the
                ' styling a no-op in that case.
                .Columns(.ColumnCount - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnInfoIOTA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnInfoIota.Click

        Try
            Cursor = Cursors.WaitCursor
            ' Lists the IOTA references for the current DXCC code. The cursor is reset after the
            ' Try, so it is restored even on failure.
            DataGridIota.DataSource = aw.GetDataTableIota(nDxcc.CODEDXCC, "")
            SetGridStyleIota()
        Catch ex As Exception

        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub BtnclearIota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnclearIota.Click
        LblIslandIota.Text = String.Empty
        TxtIota.Text = String.Empty
        DataGridIota.DataSource = Nothing
    End Sub

    Private Sub DataGridIota_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridIota.DoubleClick
        Try
            ' Column 0 holds the reference and column 1 the group. Setting TxtIota fires
            ' TextChanged, which loads the islands while the old group label is still shown. The
            ' explicit reload after the group is set repeats this with the new label. With no
            ' selected row, the index throws and the double-click does nothing.
            TxtIota.Text = DataGridIota.SelectedRows(0).Cells(0).Value
            LblIslandIota.Text = DataGridIota.SelectedRows(0).Cells(1).Value
            LoadIOTAislands()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TxtIota_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtIota.LostFocus
        If TxtIota.Text <> "" Then
            ' Parsed as (Length = 6) = False. Any code that is not six characters with a dash at
            ' index 2, such as "AB-123", is rejected and cleared when focus leaves.
            If TxtIota.Text.Length = 6 = False Or TxtIota.Text.IndexOf("-") <> 2 Then
                MsgBox("IOTA " & TxtIota.Text & vbCr & BBL.GetResource("StrIncorrectcode"), MsgBoxStyle.Critical)
                TxtIota.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates nothing by itself. For a well-formed code it colours the box by duplicate status,
    ''' then moves the grid to the first row whose reference starts with the text. The Int16 loop
    ''' index caps the scan at 32767 rows.
    ''' </summary>
    Private Sub TxtIota_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtIota.TextChanged
        Try
            TxtIota.BackColor = Color.White
            If TxtIota.Text = String.Empty Then Exit Sub
            Call LoadIOTAislands()
            If TxtIota.Text.Length = 6 And TxtIota.Text.IndexOf("-") = 2 Then CheckDuplicateIota()
            If DataGridIota.DataSource IsNot Nothing Then
                If TxtIota.Text.Length = 6 And TxtIota.Text.IndexOf("-") = 2 Then
                    For y As Int16 = 0 To DataGridIota.Rows.Count - 1
                        If DataGridIota.Rows(y).Cells(0).Value.ToString.StartsWith(TxtIota.Text) Then
                            DataGridIota.CurrentCell = DataGridIota(0, y)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadIOTAislands()
        Try
            CmbIslands.Items.Clear()
            ' The leading empty item lets the user choose no island, which stores an empty
            ' ISLAND_ID.
            CmbIslands.Items.Add("")
            If TxtIota.Text.Length = 6 And TxtIota.Text.IndexOf("-") = 2 Then
                Dim elencoIsole = New ArrayList
                Call aw.GetArrayIotaIslandsName(TxtIota.Text, elencoIsole)
                For Each s As String In elencoIsole
                    CmbIslands.Items.Add(s.ToUpper)
                Next
                Call Get_QTH_IOTA()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the IOTA choice into editQso; LogInDB reads the same values again from the controls
    ''' when saving.
    ''' </summary>
    Private Sub CmbIslands_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbIslands.SelectedIndexChanged
        Try
            editQso.IOTA_REF = TxtIota.Text

            editQso.IOTA_GROUP = LblIslandIota.Text
            If CmbIslands.Text <> "" Then
                editQso.ISLAND_ID = aw.GetIotaIdFromIslandName(CmbIslands.Text)
            Else
                editQso.ISLAND_ID = String.Empty
            End If
            Call Get_QTH_IOTA()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Get_QTH_IOTA()
        Try
            editQso.DXCC = nDxcc.COUNTRY

            editQso.IOTA_REF = TxtIota.Text
            ' The group is looked up only when the label is blank, so a group already chosen from
            ' the grid is kept.
            If LblIslandIota.Text = "" Then LblIslandIota.Text = aw.GetIotaIslandGroup(TxtIota.Text)
            editQso.IOTA_GROUP = LblIslandIota.Text
            ClassCallbook.GetaddressForPortable(editQso, True)

            ' And binds before Or. TextQth is overwritten when it is blank, or for a portable call
            ' when a QTH is looked up.
            If TextCall.Text.Contains("/") And Not String.IsNullOrWhiteSpace(editQso.QTH) Or String.IsNullOrWhiteSpace(TextQth.Text) Then
                TextQth.Text = editQso.QTH
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each entry holds a status letter followed by detail text; all details are joined into the
    ''' tooltip. "A" outranks "Y", which outranks "N". For entries "Nx","Yz" the result is "Y" and
    ''' the box turns Lime. Any "A" entry gives Cyan, and only "N" entries give Red. With a Nothing
    ''' or empty result the box stays White and the tooltip is not changed.
    ''' </summary>
    Private Sub CheckDuplicateIota()
        Try
            Dim arrdupl As ArrayList = BBL.GetDuplicateRefInLog("IOTA_REF", TxtIota.Text)
            Dim stato As String = "N" ' null (N = no onair - Y = onair A= used )
            Dim dettaglio As String = ""
            TxtIota.BackColor = Color.White
            If arrdupl IsNot Nothing Then
                If arrdupl.Count > 0 Then
                    For Each dt As String In arrdupl
                        dettaglio &= dt.Substring(1) & vbNewLine
                        If dt.Substring(0, 1) <> "A" And stato <> "A" Then
                            If dt.Substring(0, 1) = "Y" And stato <> "Y" Then stato = "Y"
                        Else
                            stato = "A"
                        End If
                    Next
                    ' check stato 
                    If stato = "A" Then
                        TxtIota.BackColor = Color.Cyan
                    ElseIf stato = "Y" Then
                        TxtIota.BackColor = Color.Lime
                    Else
                        TxtIota.BackColor = Color.Red
                    End If
                    ToolTip1.SetToolTip(TxtIota, dettaglio)
                    Exit Sub
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens a non-modal DXCC picker seeded with the current country and the QSO date. The choice
    ''' comes back through the BtnDxccOkClick event to ButtonDxccClick.
    ''' </summary>
    Private Sub BtnForceDxcc_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BtnForceDxcc.Click
        If TextCall.Text <> "" Then
            Dim f1 As New FormDXcc
            f1.country = nDxcc.COUNTRY
            f1.dataqso = DatePicker.Value
            AddHandler f1.BtnDxccOkClick, AddressOf ButtonDxccClick
            f1.Show()
        End If
    End Sub


    Private Sub BtnStatusDxcc_Click(sender As Object, e As EventArgs) Handles BtnStatusDxcc.Click
        OpenStatusDxcc()
    End Sub

    ''' <summary>
    ''' Disposes any previous instance first, so only one status window is tracked in FStatusDXCC.
    ''' ExtraFormClosed releases the field when the window closes.
    ''' </summary>
    Private Sub OpenStatusDxcc()
        Try
            If FStatusDXCC IsNot Nothing Then FStatusDXCC.Dispose()
            FStatusDXCC = New FormStatusDxcc
            AddHandler FStatusDXCC.FormIsClosed, AddressOf ExtraFormClosed
            FStatusDXCC.Show()
            If nDxcc.CODEDXCC > 0 Then
                FStatusDXCC.VarDxcc = nDxcc.CODEDXCC
                FStatusDXCC.Text = nDxcc.COUNTRY
            Else
                FStatusDXCC.VarDxcc = 0
                FStatusDXCC.Text = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExtraFormClosed(arg As System.Windows.Forms.Form)
        Try
            ' The closing form's Name decides which shared field is disposed and set to Nothing.
            If arg.Name = "FormStatusDxcc" Then FStatusDXCC.Dispose() : FStatusDXCC = Nothing
            If arg.Name = "FormStoricoQso" Then FStatusCALL.Dispose() : FStatusCALL = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LblCountry_TextChanged(sender As Object, e As EventArgs)
        Try
            If LblCountry.Text.Length < 2 Then Exit Sub
            ' When no such form is open, the name lookup yields Nothing and the resulting
            ' exception is swallowed by the Catch.
            If Application.OpenForms("FormStatusDxcc").IsHandleCreated Then
                Dim fs As FormStatusDxcc = CType(Application.OpenForms("FormStatusDxcc"), FormStatusDxcc)
                fs.VarDxcc = nDxcc.CODEDXCC
                fs.Text = nDxcc.COUNTRY
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When neither timeManuale nor timeOnWsjt is set, an unlocked ON time follows UTC and the OFF
    ''' time follows through TimePicker_ValueChanged. A locked ON time leaves only the OFF time
    ''' following UTC.
    ''' </summary>
    Private Sub TimerUtc_Tick(sender As Object, e As EventArgs) Handles TimerUtc.Tick

        Try
            If timeOnWsjt = False And timeManuale = False Then
                If timeOnBloccato = False Then
                    DatePicker.Value = Now.ToUniversalTime
                    TimePicker.Value = Now.ToUniversalTime
                    BtnDate.BackColor = Color.Lime

                Else
                    TimePicker2.Value = Now.ToUniversalTime
                End If
                BtnDate.Text = "A"
            End If

            If timerWsjtx = True Then
                ' timerWsjtxSub runs only on ticks that land on an odd local second.
                If DateTime.Now.Second Mod 2 <> 0 Then
                    timerWsjtxSub()
                End If
            End If
            If chkClipboard.Checked Then CheckClipBoard()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Switching to manual shows a red "M". Switching back also clears timeOnWsjt, and the next
    ''' timer tick restores "A" and, if ON is unlocked, Lime.
    ''' </summary>
    Private Sub BtnDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDate.Click
        If timeManuale = False Then
            BtnDate.BackColor = Color.Red
            BtnDate.Text = "M"
            timeManuale = True
        Else
            timeManuale = False
            timeOnWsjt = False
        End If
    End Sub

    ''' <summary>
    ''' OFF defaults to ON plus one minute: ON 12:30:15 gives OFF 12:31:15. ON 23:59:30 gives OFF
    ''' 00:00:30, which LogInDB moves to the next day. With ON locked, OFF takes the current UTC
    ''' time instead.
    ''' </summary>
    Private Sub TimePicker_ValueChanged(sender As Object, e As EventArgs) Handles TimePicker.ValueChanged
        If timeOnBloccato = True Then
            TimePicker2.Value = Now.ToUniversalTime
        Else
            TimePicker2.Value = TimePicker.Value.AddMinutes(1)
        End If
    End Sub

    Private Sub BtnStoricoCall_Click(sender As Object, e As EventArgs) Handles BtnStoricoCall.Click
        OpenStatusCall()
    End Sub


End Class
