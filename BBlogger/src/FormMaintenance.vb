' A maintenance form that, on closing, copies its option buttons, check boxes, combo boxes and
' text boxes into fields of BBL and passes each setting as a section, key and value to
' ScriviFileIniBBlogger. The backup and restore buttons first show a wait cursor, then close the
' form, set BackupRestoreInCorso and call ArchivioBackUp or MakeLogRestore. Choosing a language
' stores the combo index, reloads MyLogger's language and then relabels this form. Pressing Escape
' closes the form, which also raises the closing handler that saves the settings.
Partial Public Class FormMaintenance
    Inherits System.Windows.Forms.Form

    Private Sub FormMaintenance_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' If neither document option is checked, BBL.OptDocuments and DocumentsType are both left
        ' unchanged. Otherwise "0" goes with OptOffice (DOCUMENTI.MS) and "1" with OptOpenOffice.
        If OptOffice.Checked = True Then
            BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS
            Call ScriviFileIniBBlogger("MainConfiguration", "DocumentsType", "0")
        ElseIf OptOpenOffice.Checked = True Then
            BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP
            Call ScriviFileIniBBlogger("MainConfiguration", "DocumentsType", "1")
        End If
        ' Same pattern: "0" for F4 editing, "1" for double-click, and nothing changes when neither
        ' is checked.
        If OptEditQsoF4.Checked = True Then
            BBL.OptEditQsoF4 = True
            Call ScriviFileIniBBlogger("MainConfiguration", "EditQsoType", "0")
        ElseIf OptEditQsoDblClic.Checked = True Then
            BBL.OptEditQsoF4 = False
            Call ScriviFileIniBBlogger("MainConfiguration", "EditQsoType", "1")
        End If
        BBL.noQslSomeCBM = CheckNoqslCBM.Checked
        BBL.usaMarkerLotw = OptLotwCfm.Checked
        BBL.QslsDefault = CmbDefQslS.Text
        BBL.autoCompleteqso = CheckAutoComplete.Checked
        Call ScriviFileIniBBlogger("MainConfiguration", "QSLsDefault", BBL.QslsDefault)
        ' Booleans are stored as "1" or "0". IIf returns Object, so CStr turns the result back
        ' into a String.
        Call ScriviFileIniBBlogger("MainConfiguration", "NoQSLsome", CStr(IIf(BBL.noQslSomeCBM = True, "1", "0")))
        Call ScriviFileIniBBlogger("MainConfiguration", "OptMarkereQSL", CStr(IIf(BBL.usaMarkerLotw = True, "1", "0")))
        Call ScriviFileIniBBlogger("MainConfiguration", "CompleteCallsign", CStr(IIf(BBL.autoCompleteqso = True, "1", "0")))
		' Address, port and note boxes are passed exactly as typed, with no validation, so a blank
		' box stores an empty value.
		Call ScriviFileIniBBlogger("QSOUDP", "IP1", txtIP1.text)
		Call ScriviFileIniBBlogger("QSOUDP", "IP2", txtIP2.text)
        Call ScriviFileIniBBlogger("QSOUDP", "IP3", txtIP3.text)
        Call ScriviFileIniBBlogger("QSOUDP", "Port1", txtPorta1.text)
        Call ScriviFileIniBBlogger("QSOUDP", "Port2", txtPorta2.text)
        Call ScriviFileIniBBlogger("QSOUDP", "Port3", txtPorta3.text)
        ' The format combos store their SelectedIndex, so a combo with no selection stores "-1".
        Call ScriviFileIniBBlogger("QSOUDP", "Format1", cmbFormato1.SelectedIndex.ToString)
        Call ScriviFileIniBBlogger("QSOUDP", "Format2", cmbFormato2.SelectedIndex.ToString)
        Call ScriviFileIniBBlogger("QSOUDP", "Format3", cmbFormato3.SelectedIndex.ToString)
        Call ScriviFileIniBBlogger("QSOUDP", "Note1", txtNote1.text)
        Call ScriviFileIniBBlogger("QSOUDP", "Note2", txtNote2.text)
        Call ScriviFileIniBBlogger("QSOUDP", "Note3", txtNote3.text)

        Call ScriviFileIniBBlogger("Rotator", "Port", txtRtrUDP.text)
        Call ScriviFileIniBBlogger("Rotator", "IP", txtRtrIP.text)

        Call ScriviFileIniBBlogger("CheckUpdateVersion", "Interval", txtUpdateIntervallo.text)

    End Sub

    Private Sub FormKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BtnBackUp_Click(sender As System.Object, e As System.EventArgs) Handles BtnBackUp.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Close()
        BackupRestoreInCorso = True
        ArchivioBackUp(False)

    End Sub

    Private Sub BtnRestore_Click(sender As System.Object, e As System.EventArgs) Handles BtnRestore.Click
        ' Only the restore path clears the current log name before running. The backup path keeps
        ' it.
        VistaLogOM.LOGNAME = String.Empty
        Me.Cursor = Cursors.WaitCursor
        Me.Close()
        BackupRestoreInCorso = True
        MakeLogRestore()
    End Sub



    Private Sub CmbLanguage_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbLanguage.SelectedIndexChanged
        ' Any exception from the cast, the save or either reload is swallowed. BBL.MyLanguage may
        ' then be set while the labels still show the old language.
        Try
            ' The combo position is cast straight to Lingua, so the item order must match the enum
            ' order. For example, index 2 becomes Lingua value 2.
            BBL.MyLanguage = CType(CmbLanguage.SelectedIndex, ClassBBlogger.Lingua)
            Call ScriviFileIniBBlogger("MainConfiguration", "Language", CStr(CInt(BBL.MyLanguage)))
            ' The shared logger's language is reloaded first, then this form's own captions.
            MyLogger.LoadLanguage()
            LoadLanguage()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadLanguage()
        ' The title is resource String15, then " : ", then the current log name.
        Me.Text = BBL.GetResource("String15") & " : " & VistaLogOM.LOGNAME
        Me.CheckDatedxcc.Text = BBL.GetResource("String88") & " >"
        Me.Lblmindatedxcc.Text = BBL.GetResource("String87") & " >="
        Me.Lblmaxdatedxcc.Text = BBL.GetResource("String87") & " <="
        Me.CheckDate.Text = BBL.GetResource("String88") & " >"
        Me.LblMinDate.Text = BBL.GetResource("String87") & " >="
        Me.LblMaxDate.Text = BBL.GetResource("String87") & " <="
        Me.LblAw.Text = BBL.GetResource("String145") & " >"
        Me.BtnCheckAw.Text = BBL.GetResource("String146")
        Me.CheckNoqslCBM.Text = BBL.GetResource("String201")
        Me.BtnClearPreferred.Text = BBL.GetResource("String230")
        Me.lblPorta1.Text = BBL.GetResource("QARTestPort")
        ' The three UDP rows share one caption each for port, note and format, copied from the
        ' first row's label.
        Me.lblPorta2.Text = Me.lblPorta1.Text
        Me.lblPorta3.Text = Me.lblPorta1.Text
        Me.lblNote1.Text = BBL.GetResource("String66")
        Me.lblNote2.Text = Me.lblNote1.Text
        Me.LblNote3.Text = Me.lblNote1.Text
        Me.lblFormato1.Text = BBL.GetResource("Formato")
        Me.lblFormato2.Text = Me.lblFormato1.Text
        Me.lblFormato3.Text = Me.lblFormato1.Text
        Me.gpbRotore.Text = BBL.GetResource("Rotore")
		Me.lblUpdateBBL.Text = BBL.GetResource("UpdateIntervallo")
		Me.lblUpdateBBL2.Text = BBL.GetResource("UpdateIntervallo2")
    End Sub

End Class
