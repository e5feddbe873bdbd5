''' <summary>
''' A dialog for changing one field of a logged contact. The user checks an option, enters a value
''' and confirms, and the form then raises the matching event for the owner to apply. Load fills the
''' band, mode and propagation lists from enums plus custom modes, sets defaults, and runs the two
''' QSL-date routines. Changing the QSL-sent or QSL-received status re-runs its routine, which
''' decides whether the date picker and date option next to it can be used. Each option's
''' CheckedChanged handler marks the current choice in bold on yellow.
''' </summary>
Public Class FormQsoChange

    ''' <summary>
    ''' The form only raises these events and never writes a record, so each subscriber has to apply
    ''' the new value itself; nothing happens if no one is subscribed.
    ''' </summary>
    Public Event DateChange(ByVal arg As Date)
    Public Event CommentChange(ByVal arg As String)
    Public Event BandChange(ByVal arg As String)
    Public Event ManChange(ByVal arg As String)
    Public Event modeChange(ByVal arg As String)
    Public Event qslRChange(ByVal arg As String)
    Public Event qslSChange(ByVal arg As String)
    Public Event RSTrChange(ByVal arg As String)
    Public Event RSTsChange(ByVal arg As String)
    Public Event PropChange(ByVal arg As String)
    ''' <summary>
    ''' The shown code always passes False for b1900, and passes the current QSL status text as
    ''' statoQSL, so a handler gets the date together with the status it belongs to.
    ''' </summary>
    Public Event DateQslsChange(ByVal arg As Date, ByVal b1900 As Boolean, ByVal statoQSL As String)
    Public Event DateQslrChange(ByVal arg As Date, ByVal b1900 As Boolean, ByVal statoQSL As String)
    Public Event eQslSChange(ByVal arg As String)
    Public Event loTwSChange(ByVal arg As String)
    Public Event freqChange(ByVal arg As String)
    Public Event powerChange(ByVal arg As String)
    Public Event MyWWLChange(ByVal arg As String)
    Public Event OperatorChange(ByVal arg As String)

    ''' <summary>
    ''' Builds a preview of the one change, asks for confirmation, raises the event for the checked
    ''' option and closes. On No the dialog stays open with its inputs intact. If no option is
    ''' checked, the preview is empty and Yes closes the form without raising anything.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOk.Click
        Dim modificando As String = ""
        ' Rebuilding each date from year, month and day drops any time of day the picker holds, so
        ' the value sent is midnight of the chosen day.
        Dim datascelta As Date = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day)
        Dim dataqslsscelta As Date = New Date(DataQsls.Value.Year, DataQsls.Value.Month, DataQsls.Value.Day)
        Dim dataqslrscelta As Date = New Date(DataQslr.Value.Year, DataQslr.Value.Month, DataQslr.Value.Day)

        ' The first checked option in this chain wins. The confirmation block below tests the
        ' options in the same order, so the preview and the raised event always describe the same
        ' field.
        If OptBand.Checked = True Then
            modificando = " [BAND =" & CmbBanda.Text & "]"
        ElseIf OptComment.Checked = True Then
            modificando = " [COMMENT =" & TextComment.Text & "]"
        ElseIf OptData.Checked = True Then
            ' The Date is turned into text by Visual Basic's default conversion, so the preview
            ' follows the current culture's date format.
            modificando = " [DATE =" & datascelta & "]"
        ElseIf OptMan.Checked = True Then
            modificando = " [MANAGER =" & TextMan.Text & "]"
        ElseIf OptProp.Checked = True Then
            modificando = " [PROP =" & CmbProp.Text & "]"
        ElseIf OptQslR.Checked = True Then
            modificando = " [QSLr =" & CmbQslR.Text & "]"
        ElseIf OptQslS.Checked = True Then
            modificando = " [QSLs =" & CmbQslS.Text & "]"
        ElseIf OptRstR.Checked = True Then
            modificando = " [RSTr =" & TextRstr.Text & "]"
        ElseIf OptRstS.Checked = True Then
            modificando = " [RSTs =" & TextRsts.Text & "]"
        ElseIf OptModo.Checked = True Then
            modificando = " [MODE =" & CmbMode.Text & "]"
        ElseIf OptDatQsls.Checked = True Then
            ' The QSL date options preview both date and status because DateQslsChange and
            ' DateQslrChange carry both values.
            modificando = " [DATE QSLs=" & dataqslsscelta & "] [QSLs =" & CmbQslS.Text & "]"
        ElseIf OptDatQslr.Checked = True Then
            modificando = " [DATE QSLr=" & dataqslrscelta & "] [QSLr =" & CmbQslR.Text & "]"
        ElseIf OptEqslS.Checked = True Then
            modificando = " [eQSLs=" & CmbEqslS.Text & "]"
        ElseIf OptLotwS.Checked = True Then
            modificando = " [LoTws=" & CmbLotwS.Text & "]"
        ElseIf OptFreq.Checked = True Then
            modificando = " [Frequency=" & TextFreq.Text & "]"
        ElseIf OptPwr.Checked = True Then
            ' PwrValue.Value is numeric and is converted implicitly here; the event below passes
            ' it explicitly as ToString, giving the same text.
            modificando = " [Power=" & PwrValue.Value & "]"
        ElseIf OptMyWWL.Checked = True Then
            modificando = " [My WWL=" & TxtMyWWL.Text & "]"
        ElseIf OptOperator.Checked = True Then
            modificando = " [Operator=" & TxtOperator.Text & "]"
        End If

        ' The prompt is the resource text under "StringModifica" followed by the preview; any
        ' answer other than Yes leaves the form open.
        If MsgBox(BBL.GetResource("StringModifica") & " -> " & modificando, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If Me.OptBand.Checked = True Then
                RaiseEvent BandChange(CmbBanda.Text)
            ElseIf Me.OptComment.Checked = True Then
                RaiseEvent CommentChange(TextComment.Text)
            ElseIf Me.OptData.Checked = True Then
                RaiseEvent DateChange(datascelta)
            ElseIf Me.OptMan.Checked = True Then
                RaiseEvent ManChange(TextMan.Text)
            ElseIf Me.OptProp.Checked = True Then
                RaiseEvent PropChange(CmbProp.Text)
            ElseIf Me.OptQslR.Checked = True Then
                RaiseEvent qslRChange(CmbQslR.Text)
            ElseIf Me.OptQslS.Checked = True Then
                RaiseEvent qslSChange(CmbQslS.Text)
            ElseIf Me.OptRstR.Checked = True Then
                RaiseEvent RSTrChange(TextRstr.Text)
            ElseIf Me.OptRstS.Checked = True Then
                RaiseEvent RSTsChange(TextRsts.Text)
            ElseIf Me.OptModo.Checked = True Then
                RaiseEvent modeChange(CmbMode.Text)
            ElseIf Me.OptDatQsls.Checked = True Then
                ' The status sent with the date is read from CmbQslS at click time, which may
                ' differ from the value the user saw when choosing the date.
                RaiseEvent DateQslsChange(dataqslsscelta, False, CmbQslS.Text)
            ElseIf Me.OptDatQslr.Checked = True Then
                RaiseEvent DateQslrChange(dataqslrscelta, False, CmbQslR.Text)
            ElseIf Me.OptEqslS.Checked = True Then
                RaiseEvent eQslSChange(CmbEqslS.Text)
            ElseIf Me.OptLotwS.Checked = True Then
                RaiseEvent loTwSChange(CmbLotwS.Text)
            ElseIf Me.OptFreq.Checked = True Then
                RaiseEvent freqChange(TextFreq.Text)
            ElseIf Me.OptPwr.Checked = True Then
                ' Power is the only numeric input and is passed as a string, like the other text
                ' fields.
                RaiseEvent powerChange(PwrValue.Value.ToString)

            ElseIf Me.OptMyWWL.Checked = True Then
                RaiseEvent MyWWLChange(TxtMyWWL.Text)
            ElseIf Me.OptOperator.Checked = True Then
                RaiseEvent OperatorChange(TxtOperator.Text)

            End If
            ' RaiseEvent runs every handler before returning, so subscribers have applied the
            ' change before the form closes.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the dialog the same way as cancelling: no event is raised.
    ''' </summary>
    Private Sub FormQsoChange_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the choice lists, sets defaults and brings the QSL date controls into line with the
    ''' initial statuses.
    ''' </summary>
    Private Sub FormQsoChange_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim mode As String
        Dim modes() As String

        CmbBanda.Items.Clear()
        CmbMode.Items.Clear()

        ' Underscores are stripped from enum names, so a name such as "_20m" is shown as "20m",
        ' matching the default text set below.
        For Each name As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
            Me.CmbBanda.Items.Add(name.Replace("_", ""))
        Next

        modes = [Enum].GetNames(GetType(ClassBBlogger.OMMode))
        For Each mode In modes
            Me.CmbMode.Items.Add(mode)
        Next

        ' Custom modes are appended after the built-in enum modes, so the built-in names keep
        ' their positions at the top of the list.
        For Each mode In VistaLogOM.CustomModes
            Me.CmbMode.Items.Add(mode)
        Next

        ' These defaults apply only if the caller sets no other values after the form loads.
        Me.CmbBanda.Text = "20m"
        Me.CmbMode.Text = "SSB"

        ' The blank first entry lets the user choose no propagation. SelectedIndex 0 below makes
        ' it the starting value.
        Me.CmbProp.Items.Add("")
        For Each name As String In [Enum].GetNames(GetType(ClassBBlogger.ViaMode))
            Me.CmbProp.Items.Add(name.Replace("_", ""))
        Next

        Me.CmbProp.SelectedIndex = 0

        ' The tooltips explain the status letters. stringa1 describes received QSLs and stringa2
        ' describes sent ones, which also allow O.
        Dim stringa1 As String = "Y= qsl via Bureau" & vbCrLf & "D= qsl direct" & vbCrLf
        stringa1 &= "N= qsl not received" & vbCrLf & "I= qsl rejected/invalid"
        Dim stringa2 As String = "Y= qsl via Bureau" & vbCrLf & "D= qsl direct" & vbCrLf
        stringa2 &= "I= qsl not to send" & vbCrLf & "N= qsl not yet sent" & vbCrLf & "O= OQRS On-line QSL Request"
        ToolTip1.SetToolTip(CmbQslS, stringa2)
        ToolTip1.SetToolTip(CmbQslR, stringa1)

        ' Setting SelectedIndex from -1 to 0 raises SelectedIndexChanged and runs the date
        ' routines through the combo handlers. The explicit calls below also cover the case where
        ' the index was already 0, when no event fires.
        CmbQslS.SelectedIndex = 0
        CmbQslR.SelectedIndex = 0
        CmbEqslS.SelectedIndex = 0
        CmbLotwS.SelectedIndex = 0

        settacalendarioqsls()
        settacalendarioqslr()
    End Sub

    ''' <summary>
    ''' Enables the QSL-sent date picker and its option only for statuses Y, D or O. For any other
    ''' status, including an empty one, it disables both, shrinks the picker to a 1-point strikeout
    ''' font, and moves a checked date option back to Comment, so OK cannot send a date for a status
    ''' that has none.
    ''' </summary>
    Sub settacalendarioqsls()

        Dim FontQsls1900 As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontShow As New Font("Tahoma", 8, FontStyle.Bold)
        ' Only one of the two new fonts is assigned to the picker, and the other is disposed
        ' straight away in each branch.
        If CmbQslS.Text = "Y" Or CmbQslS.Text = "D" Or CmbQslS.Text = "O" Then
            DataQsls.Enabled = True
            OptDatQsls.Enabled = True
            DataQsls.Font = fontShow
            FontQsls1900.Dispose()
        Else
            DataQsls.Enabled = False
            DataQsls.Font = FontQsls1900
            fontShow.Dispose()
            OptDatQsls.Enabled = False
            OptDatQsls.Font = New Font(OptDatQsls.Font, FontStyle.Regular)
            OptDatQsls.BackColor = Color.White
            ' Unchecking here raises OptDatQsls_CheckedChanged, which also clears the companion
            ' highlight on OptQslS. Checking OptComment makes the form always leave some option
            ' selected.
            If OptDatQsls.Checked = True Then
                OptDatQsls.Checked = False
                OptComment.Checked = True
            End If
            ' OptQslS loses its highlight only if it is not itself the chosen field, because it
            ' may have been highlighted only as the companion of the date option.
            If OptQslS.Checked = False Then
                OptQslS.Font = New Font(OptQslS.Font, FontStyle.Regular)
                OptQslS.BackColor = Color.White
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the sent routine, but only Y and D enable the received date; O is not a valid
    ''' received status here.
    ''' </summary>
    Sub settacalendarioqslr()

        Dim FontQslr1900 As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontShow As New Font("Tahoma", 8, FontStyle.Bold)
        If CmbQslR.Text = "Y" Or CmbQslR.Text = "D" Then
            DataQslr.Enabled = True
            OptDatQslr.Enabled = True
            DataQslr.Font = fontShow
            FontQslr1900.Dispose()
        Else
            DataQslr.Enabled = False
            DataQslr.Font = FontQslr1900
            fontShow.Dispose()
            OptDatQslr.Enabled = False
            OptDatQslr.Font = New Font(OptDatQslr.Font, FontStyle.Regular)
            OptDatQslr.BackColor = Color.White
            If OptDatQslr.Checked = True Then
                OptDatQslr.Checked = False
                OptComment.Checked = True
            End If
            If OptQslR.Checked = False Then
                OptQslR.Font = New Font(OptQslR.Font, FontStyle.Regular)
                OptQslR.BackColor = Color.White
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the frequency from the chosen band and the current mode text. The lookup result is
    ''' divided by 1000 before formatting, so 14200 becomes 14.2. CStr uses the current culture's
    ''' decimal separator.
    ''' </summary>
    Private Sub CmbBanda_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbBanda.SelectedIndexChanged
        TextFreq.Text = BBL.FrequencyToString(CStr(BBL.BandToFrequency(CmbBanda.Text, CmbMode.Text) / 1000))
    End Sub

    ''' <summary>
    ''' Every option handler below follows this pattern: bold on yellow while checked, regular on
    ''' white when unchecked. The new font is built from the control's current font, so only the
    ''' style changes.
    ''' </summary>
    Private Sub OptComment_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptComment.CheckedChanged
        If OptComment.Checked = True Then
            OptComment.Font = New Font(OptComment.Font, FontStyle.Bold)
            OptComment.BackColor = Color.Yellow
        Else
            OptComment.Font = New Font(OptComment.Font, FontStyle.Regular)
            OptComment.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the manager option.
    ''' </summary>
    Private Sub OptMan_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptMan.CheckedChanged
        If OptMan.Checked = True Then
            OptMan.Font = New Font(OptMan.Font, FontStyle.Bold)
            OptMan.BackColor = Color.Yellow
        Else
            OptMan.Font = New Font(OptMan.Font, FontStyle.Regular)
            OptMan.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the propagation option.
    ''' </summary>
    Private Sub OptProp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptProp.CheckedChanged
        If OptProp.Checked = True Then
            OptProp.Font = New Font(OptProp.Font, FontStyle.Bold)
            OptProp.BackColor = Color.Yellow
        Else
            OptProp.Font = New Font(OptProp.Font, FontStyle.Regular)
            OptProp.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the received-report option.
    ''' </summary>
    Private Sub OptRstR_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptRstR.CheckedChanged
        If OptRstR.Checked = True Then
            OptRstR.Font = New Font(OptRstR.Font, FontStyle.Bold)
            OptRstR.BackColor = Color.Yellow
        Else
            OptRstR.Font = New Font(OptRstR.Font, FontStyle.Regular)
            OptRstR.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the sent-report option.
    ''' </summary>
    Private Sub OptRstS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptRstS.CheckedChanged
        If OptRstS.Checked = True Then
            OptRstS.Font = New Font(OptRstS.Font, FontStyle.Bold)
            OptRstS.BackColor = Color.Yellow
        Else
            OptRstS.Font = New Font(OptRstS.Font, FontStyle.Regular)
            OptRstS.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the QSL-received option. It is also reset by OptDatQslr_CheckedChanged, which
    ''' shares this control.
    ''' </summary>
    Private Sub OptQslR_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptQslR.CheckedChanged
        If OptQslR.Checked = True Then
            OptQslR.Font = New Font(OptQslR.Font, FontStyle.Bold)
            OptQslR.BackColor = Color.Yellow
        Else
            OptQslR.Font = New Font(OptQslR.Font, FontStyle.Regular)
            OptQslR.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the QSL-sent option. It is also changed by OptDatQsls_CheckedChanged and
    ''' settacalendarioqsls.
    ''' </summary>
    Private Sub OptQslS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptQslS.CheckedChanged
        If OptQslS.Checked = True Then
            OptQslS.Font = New Font(OptQslS.Font, FontStyle.Bold)
            OptQslS.BackColor = Color.Yellow
        Else
            OptQslS.Font = New Font(OptQslS.Font, FontStyle.Regular)
            OptQslS.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the band option.
    ''' </summary>
    Private Sub OptBand_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptBand.CheckedChanged
        If OptBand.Checked = True Then
            OptBand.Font = New Font(OptBand.Font, FontStyle.Bold)
            OptBand.BackColor = Color.Yellow
        Else
            OptBand.Font = New Font(OptBand.Font, FontStyle.Regular)
            OptBand.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the contact-date option.
    ''' </summary>
    Private Sub OptData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptData.CheckedChanged
        If OptData.Checked = True Then
            OptData.Font = New Font(OptData.Font, FontStyle.Bold)
            OptData.BackColor = Color.Yellow
        Else
            OptData.Font = New Font(OptData.Font, FontStyle.Regular)
            OptData.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the mode option.
    ''' </summary>
    Private Sub OptModo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptModo.CheckedChanged
        If OptModo.Checked = True Then
            OptModo.Font = New Font(OptModo.Font, FontStyle.Bold)
            OptModo.BackColor = Color.Yellow
        Else
            OptModo.Font = New Font(OptModo.Font, FontStyle.Regular)
            OptModo.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Checking the sent date also highlights OptQslS, because this change sends the QSL-sent
    ''' status together with the date. Unchecking clears both highlights.
    ''' </summary>
    Private Sub OptDatQsls_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptDatQsls.CheckedChanged
        If OptDatQsls.Checked = True Then
            OptDatQsls.Font = New Font(OptDatQsls.Font, FontStyle.Bold)
            OptDatQsls.BackColor = Color.Yellow
            OptQslS.Font = New Font(OptQslS.Font, FontStyle.Bold)
            OptQslS.BackColor = Color.Yellow
        Else
            OptDatQsls.Font = New Font(OptDatQsls.Font, FontStyle.Regular)
            OptDatQsls.BackColor = Color.White
            OptQslS.Font = New Font(OptQslS.Font, FontStyle.Regular)
            OptQslS.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the sent-date handler for the received side: OptQslR is highlighted together with
    ''' the date option.
    ''' </summary>
    Private Sub OptDatQslr_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptDatQslr.CheckedChanged
        If OptDatQslr.Checked = True Then
            OptDatQslr.Font = New Font(OptDatQslr.Font, FontStyle.Bold)
            OptDatQslr.BackColor = Color.Yellow
            OptQslR.Font = New Font(OptQslR.Font, FontStyle.Bold)
            OptQslR.BackColor = Color.Yellow
        Else
            OptDatQslr.Font = New Font(OptDatQslr.Font, FontStyle.Regular)
            OptDatQslr.BackColor = Color.White
            OptQslR.Font = New Font(OptQslR.Font, FontStyle.Regular)
            OptQslR.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the frequency option. Changing the band can rewrite TextFreq, so the value
    ''' sent is whatever is in the box at click time.
    ''' </summary>
    Private Sub OptFreq_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptFreq.CheckedChanged
        If OptFreq.Checked = True Then
            OptFreq.Font = New Font(OptFreq.Font, FontStyle.Bold)
            OptFreq.BackColor = Color.Yellow
        Else
            OptFreq.Font = New Font(OptFreq.Font, FontStyle.Regular)
            OptFreq.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the eQSL-sent option.
    ''' </summary>
    Private Sub OptEqslS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptEqslS.CheckedChanged
        If OptEqslS.Checked = True Then
            OptEqslS.Font = New Font(OptEqslS.Font, FontStyle.Bold)
            OptEqslS.BackColor = Color.Yellow
        Else
            OptEqslS.Font = New Font(OptEqslS.Font, FontStyle.Regular)
            OptEqslS.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the LoTW-sent option.
    ''' </summary>
    Private Sub OptLotwS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptLotwS.CheckedChanged
        If OptLotwS.Checked = True Then
            OptLotwS.Font = New Font(OptLotwS.Font, FontStyle.Bold)
            OptLotwS.BackColor = Color.Yellow
        Else
            OptLotwS.Font = New Font(OptLotwS.Font, FontStyle.Regular)
            OptLotwS.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Highlight for the power option.
    ''' </summary>
    Private Sub OptPwr_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptPwr.CheckedChanged
        If OptPwr.Checked = True Then
            OptPwr.Font = New Font(OptPwr.Font, FontStyle.Bold)
            OptPwr.BackColor = Color.Yellow
        Else
            OptPwr.Font = New Font(OptPwr.Font, FontStyle.Regular)
            OptPwr.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the sent-date rules whenever the status changes, so the picker's state always
    ''' follows the selected letter.
    ''' </summary>
    Private Sub CmbQslS_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbQslS.SelectedIndexChanged
        settacalendarioqsls()
    End Sub

    ''' <summary>
    ''' Re-runs the received-date rules whenever the received status changes.
    ''' </summary>
    Private Sub CmbQslR_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbQslR.SelectedIndexChanged
        settacalendarioqslr()
    End Sub


    ''' <summary>
    ''' Highlight for the own-locator option.
    ''' </summary>
    Private Sub OptMyWWL_CheckedChanged(sender As Object, e As EventArgs) Handles OptMyWWL.CheckedChanged
        If OptMyWWL.Checked = True Then
            OptMyWWL.Font = New Font(OptMyWWL.Font, FontStyle.Bold)
            OptMyWWL.BackColor = Color.Yellow
        Else
            OptMyWWL.Font = New Font(OptMyWWL.Font, FontStyle.Regular)
            OptMyWWL.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Highlight for the operator option.
    ''' </summary>
    Private Sub OptOperator_CheckedChanged(sender As Object, e As EventArgs) Handles OptOperator.CheckedChanged
        If OptOperator.Checked = True Then
            OptOperator.Font = New Font(OptOperator.Font, FontStyle.Bold)
            OptOperator.BackColor = Color.Yellow
        Else
            OptOperator.Font = New Font(OptOperator.Font, FontStyle.Regular)
            OptOperator.BackColor = Color.White
        End If
    End Sub

End Class
