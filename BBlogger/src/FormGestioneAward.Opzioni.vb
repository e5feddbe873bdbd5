' Drives the option controls of the award management form: it shows or hides the date range
' pickers, bulk-checks the band and mode lists, locks the form during long work, fills the details
' list, builds a mode filter, saves the list selections and sets the date range. Each select-all
' handler flips its own Boolean field on every event instead of reading the checkbox's Checked
' value. BtnSave_Click writes one flag per item of bands, classic modes and digital modes in that
' order, so reading the saved string back depends on the same lists, order and item counts.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the visibility of all six date and time controls tied to CheckDate; it runs on every
    ''' CheckedChanged of that box.
    ''' </summary>
    Private Sub OpzioniCalendari()

        If CheckDate.Checked = True Then
            LblMaxDate.Visible = True
            LblMinDate.Visible = True
            MaxDate.Visible = True
            MinDate.Visible = True
            TimeMax.Visible = True
            TimeMin.Visible = True
        Else
            LblMaxDate.Visible = False
            LblMinDate.Visible = False
            MaxDate.Visible = False
            MinDate.Visible = False
            TimeMax.Visible = False
            TimeMin.Visible = False
        End If

    End Sub

    Private Sub CheckDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDate.CheckedChanged
        OpzioniCalendari()
    End Sub

    Private Sub GroupProp_Click(sender As Object, e As EventArgs) Handles GroupProp.Click
        ' Clicking the group box flips selProp and applies it to every item, so alternate clicks
        ' check all and uncheck all.
        selProp = Not selProp

        For J As Int16 = 0 To CheckProp.Items.Count - 1
            CheckProp.SetItemChecked(J, selProp)
        Next
    End Sub

    Private Sub CheckAllBands_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAllBands.CheckedChanged
        ' selBande flips on every change rather than copying CheckAllBands.Checked, so the items
        ' follow the checkbox only while the field and the box start in step.
        selBande = Not selBande

        For J As Int16 = 0 To CheckeBand.Items.Count - 1
            CheckeBand.SetItemChecked(J, selBande)
        Next
    End Sub

    Private Sub CheckAllModes_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAllModes.CheckedChanged
        selModeClass = Not selModeClass

        For J As Int16 = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(J, selModeClass)
        Next
    End Sub

    Private Sub CheckAllDigi_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAllDigi.CheckedChanged
        selModeDigi = Not selModeDigi

        For J As Int16 = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(J, selModeDigi)
        Next
    End Sub

    ''' <summary>
    ''' Disables the toolbars and tabs, shows the wait cursor and resets the progress bar.
    ''' SbloccaForm must follow, or the form stays disabled.
    ''' </summary>
    Private Sub BloccaForm()
        ToolStrip1.Enabled = False
        ToolStrip2.Enabled = False
        TabControl1.Enabled = False
        Cursor = Cursors.WaitCursor
        PBarAwd.Value = 0
        PBarAwd.Visible = True
    End Sub

    Private Sub SbloccaForm()
        ToolStrip1.Enabled = True
        ToolStrip2.Enabled = True
        TabControl1.Enabled = True
        Cursor = Cursors.Default
        PBarAwd.Visible = False
    End Sub

    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub


    ''' <summary>
    ''' Lists every digital mode item, checked or not, and always adds 'RTTY'. For items PSK31 and
    ''' FT8 the result is " modo IN ('PSK31','FT8','RTTY')". With no items it is " modo IN
    ''' ('RTTY')".
    ''' </summary>
    Private Function FieldDigi() As String
        Dim digilist As String = ""
        For I As Int16 = 0 To CheckedDigiMode.Items.Count - 1
            digilist = digilist & "'" & CheckedDigiMode.Items(I) & "',"
        Next

        If digilist.EndsWith(",") Then
            digilist = digilist & "'RTTY'"
        Else
            digilist = "'RTTY'"

        End If

        Return " modo IN (" & digilist & ")"
    End Function

    ''' <summary>
    ''' Each hashtable value must have the form "tag|text". If a value has no "|", Substring throws
    ''' and the empty Catch ends the fill, leaving only the items added so far.
    ''' </summary>
    Private Sub AddToListSummary(ByVal arg As Hashtable, ByVal t As String, ByVal MenuExport As Boolean, ByVal MenuResetCredit As Boolean)
        Try
            LblInformation.Text = t

            Dim X As ListViewItem = Nothing


            'Attivo la vista dettagli
            ListDetails.Items.Clear()

            ' MenuExport True shows the credit request button and hides the Excel export. False
            ' does the reverse.
            If MenuExport = True Then
                BtnExpNoCreditedExcel.Visible = False
                BtnReqCredit.Visible = True
            Else
                BtnExpNoCreditedExcel.Visible = True
                BtnReqCredit.Visible = False
            End If


            For Each Entry As DictionaryEntry In arg

                X = New System.Windows.Forms.ListViewItem()
                X.Text = Entry.Key
                ' For the value "12|Italy", Tag becomes "12" and the subitem becomes "Italy". Only
                ' the first "|" splits the value.
                X.Tag = Entry.Value.ToString().Substring(0, Entry.Value.ToString().IndexOf("|"))
                X.SubItems.Add(Entry.Value.ToString().Substring(Entry.Value.ToString().IndexOf("|") + 1))
                ListDetails.Items.Add(X)

                X = Nothing
            Next

            X = Nothing

            ' The list is sorted by item text, which is the hashtable key, because hashtable order
            ' is not defined.
            ListDetails.Sorting = SortOrder.Ascending

            TabControl1.SelectedTab = TabDetails

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' Collects one "1" or "0" plus ";" per item. For example, bands checked, unchecked,
        ' checked give "1;0;1;", followed by the classic and digital mode flags.
        Dim setting As String = String.Empty
        Dim I As Int16 = 0

        For I = 0 To CheckeBand.Items.Count - 1
            setting = setting & IIf(CheckeBand.GetItemChecked(I) = True, "1", "0") & ";"
        Next

        For I = 0 To CheckedClassicMode.Items.Count - 1
            setting = setting & IIf(CheckedClassicMode.GetItemChecked(I) = True, "1", "0") & ";"
        Next

        For I = 0 To CheckedDigiMode.Items.Count - 1
            setting = setting & IIf(CheckedDigiMode.GetItemChecked(I) = True, "1", "0") & ";"
        Next

        ' CQ_DX, DXCC_MIXED and DXCC_DIAMOND_CHALLENGE share the SettingMixed key. Any award type
        ' not listed falls back to Setting.
        Select Case MyAward
            Case ClassAward.tipoAward.DXCC_CW
                ScriviFileIniBBlogger("AwardSetting", "SettingCw", setting)
            Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                ScriviFileIniBBlogger("AwardSetting", "SettingMixed", setting)

            Case ClassAward.tipoAward.DXCC_PHONE
                ScriviFileIniBBlogger("AwardSetting", "SettingPhone", setting)

            Case ClassAward.tipoAward.DXCC_RTTY
                ScriviFileIniBBlogger("AwardSetting", "SettingRtty", setting)

            Case ClassAward.tipoAward.DXCC_SAT
                ScriviFileIniBBlogger("AwardSetting", "SettingSat", setting)
            Case Else
                ScriviFileIniBBlogger("AwardSetting", "Setting", setting)
        End Select
        ' SetLotw codes are 0 for paper QSL only, 1 for LoTW only and 2 for both. If none of the
        ' options is checked, no value is written.
        If OptOnlyQsl.Checked Then
            ScriviFileIniBBlogger("AwardSetting", "SetLotw", "0")
        ElseIf OptLotwAndQsl.Checked Then
            ScriviFileIniBBlogger("AwardSetting", "SetLotw", "2")
        ElseIf OptOnlyLotw.Checked Then
            ScriviFileIniBBlogger("AwardSetting", "SetLotw", "1")
        End If

    End Sub

    Private Sub SettingCalendar()

        Try

            ' The Diamond Challenge range is fixed to the year 2012. Other awards use minDateQso
            ' and maxDateQso.
            If MyAward = ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE Then

                MinDate.Value = New DateTime(2012, 1, 1)
                ' The time pickers span the chosen days, from 00:00:01 on the first day to
                ' 23:59:59 on the last.
                TimeMin.Value = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 1)

                MaxDate.Value = New DateTime(2012, 12, 31)
                TimeMax.Value = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)


            Else

                ' A DateTimePicker throws when Value falls outside its MinDate/MaxDate. The empty
                ' Catch then skips the remaining assignments, so the pickers keep their earlier
                ' values.
                MinDate.Value = minDateQso
                TimeMin.Value = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 1)

                MaxDate.Value = maxDateQso
                TimeMax.Value = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)


            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
