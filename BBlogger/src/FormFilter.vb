''' <summary>
''' Builds query conditions and log-copy requests against the logbook through BBL, in one of three
''' modes picked by the name of the first tab page: TabFilter, TabLogLog or TabBufferFilter. Load
''' only fixes control state and starts TimerStart. The tick then localizes labels, fills the shared
''' lookup combos and runs the setup for the mode. In filter mode BtnOk turns the chosen field,
''' operator and value into a SELECT and asks BBL to create a new filtered log from it. In
''' log-to-log mode BtnLogLog merges one log into another and raises ReloadLog on success, while in
''' buffer mode VarBuffer carries a log name in and a SQL fragment out.
''' </summary>
Public Class FormFilter

   Public Event ReloadLog()
   Public Event StringFilter(ByVal arg As String)
   ''' <summary>
   ''' Log name picked in FormSceltaLog at startup in filter mode; BtnOk limits the query to it and
   ''' passes it to CreaLogFiltrato.
   ''' </summary>
   Dim SourceLog As String
   ''' <summary>
   ''' Two-way slot for buffer mode: the value set before showing is read as a log name for the date
   ''' range, cleared to an empty string once setup ends, and then set by BtnBufferOk to a condition
   ''' starting with " AND ", ready to append to an existing WHERE clause.
   ''' </summary>
   Public VarBuffer As String

   Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
      ' Escape closes the form in every mode, including buffer mode where the control box is
      ' hidden; after setup this leaves VarBuffer empty.
      If e.KeyCode = Keys.Escape Then Me.Close()
   End Sub

   Private Sub FormFilter_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

      ' In buffer mode the window cannot be closed from the title bar, and OK stays disabled until
      ' the tick has loaded the date range and cleared VarBuffer.
      If TabControl1.TabPages.Item(0).Name = "TabBufferFilter" Then
         ControlBox = False
         BtnBufferOk.Enabled = False
      End If
      ' Brings the date controls in line with the initial state of CheckDate.
      OpzioniCalendari()

      ' The real setup runs on the first tick, after Load returns; the tick stops the timer at
      ' once so the setup runs a single time.
      TimerStart.Start()

   End Sub

   Private Sub TimerStart_Tick(sender As System.Object, e As System.EventArgs) Handles TimerStart.Tick
      Dim objDataSet As DataTable
      Dim ExDS As Exception

      TimerStart.Stop()
      LblField.Text = BBL.GetResource("String83")
      LblFiltro.Text = BBL.GetResource("String84")
      LblField2.Text = BBL.GetResource("String83")
      LblDato.Text = BBL.GetResource("String85")
      LblMaxDate.Text = BBL.GetResource("String87") & " <="
      LblMinDate.Text = BBL.GetResource("String87") & " >="
      LblMaxDate2.Text = BBL.GetResource("String87") & " <="
      LblMinDate2.Text = BBL.GetResource("String87") & " >="
      CheckDate.Text = BBL.GetResource("String88") & " >"
      LblDestLog.Text = BBL.GetResource("String89")
      LblSourceLog.Text = BBL.GetResource("String173")
      CheckDelOldLog.Text = BBL.GetResource("String91")
      CheckComment.Text = BBL.GetResource("String188")
      Me.Cursor = Cursors.WaitCursor
      ' Countries are added by dictionary value, so the combos show the value text and the filters
      ' later compare against that text, not the key.
      For Each kvp As DictionaryEntry In BBL.ObjDxcc.ListCountries
         CmbDxcc.Items.Add(kvp.Value)
         CmbDxcc2.Items.Add(kvp.Value)
      Next
      ' The Int16 counter would overflow past 32767 bureau entries.
      For I As Int16 = 0 To BBL.ObjDxcc.ListBureau.Count - 1
         CmbBuro.Items.Add(BBL.ObjDxcc.ListBureau.Item(I))
      Next

      Select Case TabControl1.TabPages.Item(0).Name
         Case "TabFilter"
            Dim FSceltaLog As New FormSceltaLog
            FSceltaLog.ShowDialog()
            SourceLog = FSceltaLog.VarNameLog
            FSceltaLog.Dispose()
            ' For a String, = Nothing is also true for an empty string, so both cancelling and an
            ' empty name close the form.
            If SourceLog = Nothing Then
               Me.Close()
               Exit Sub
            End If
            '----Date
            Try
               ' Column 0 of row 0 seeds the minimum date and column 1 the maximum, and the time
               ' pickers default to whole days (00:00:01 to 23:59:59). Any failure, such as an
               ' empty result, is swallowed and the pickers keep their defaults.
               objDataSet = BBL.GetMinMaxDateFromLog(SourceLog)
               If IsDate(objDataSet.Rows(0).Item(0)) Then
                  MinDate.Value = objDataSet.Rows(0).Item(0)
                  TimeMin.Value = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 1)
               End If
               If IsDate(objDataSet.Rows(0).Item(1)) Then
                  MaxDate.Value = objDataSet.Rows(0).Item(1)
                  TimeMax.Value = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)
               End If
               objDataSet.Dispose()
            Catch ex As Exception
            End Try

            '----Scelta campi
            CmbField.Items.Add("CALLSIGN")
            CmbField.Items.Add("MODE")
            CmbField.Items.Add("BAND")
            CmbField.Items.Add("WAC")
            CmbField.Items.Add("WAZ")
            CmbField.Items.Add("ITU")
            CmbField.Items.Add("DXCC")
            CmbField.Items.Add("WPX")
            CmbField.Items.Add("QSLs")
            CmbField.Items.Add("QSLr")
            CmbField.Items.Add("QTH")
            CmbField.Items.Add("PWR")
            CmbField.Items.Add("COMMENT")
            CmbField.Items.Add("PROP")
            ' Award enum names become selectable fields and, through the final branch of BtnOk,
            ' are used verbatim as column names in the query.
            For Each item In [Enum].GetNames(GetType(ClassAward.CUSTOMERaward))
               CmbField.Items.Add(item)
            Next
            CmbField.Items.Add("IOTA_REF")
            CmbField.Text = "CALLSIGN"

            '----Scelta filtri
            CmbFilter.Items.Add("=")
            CmbFilter.Items.Add("<=")
            CmbFilter.Items.Add(">=")
            CmbFilter.Items.Add("<>")
            CmbFilter.Items.Add("<")
            CmbFilter.Items.Add(">")
            ' $ is not a comparison: BtnOk turns it into an INSTR substring test on the chosen
            ' field.
            CmbFilter.Items.Add("$")
            CmbFilter.Text = "="
            CmbDxcc.Visible = False
            ' CmbDxcc starts hidden because CALLSIGN is the default field; setting index 0
            ' requires the country list to be non-empty.
            CmbDxcc.SelectedIndex = 0
            For Each item In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
               ' Underscores are stripped from the band enum names, and the text shown is exactly
               ' what BtnOk quotes into the BANDA condition.
               CmbBand.Items.Add(item.Replace("_", ""))
            Next
            CmbBand.SelectedIndex = 0
            For Each item In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
               CmbMode.Items.Add(item)
            Next
            ' Custom modes are appended after the built-in mode names, so index 0 is still the
            ' first enum mode.
            For Each item As String In VistaLogOM.CustomModes
               CmbMode.Items.Add(item)
            Next
            CmbMode.SelectedIndex = 0

            TextValue.Select()
         Case "TabLogLog"
            Dim LogNames As Hashtable
            LogNames = BBL.GetAllLogName
            ' With no logs there is nothing to copy, so the form closes.
            If LogNames.Count = 0 Then
               Me.Close()
               Exit Sub
            End If
            For Each Item As DictionaryEntry In LogNames
               CmbLogSource.Items.Add(Item.Value)
               CmbLogDest.Items.Add(Item.Value)
            Next
            CmbLogSource.SelectedIndex = 0
            CmbLogDest.SelectedIndex = 0
            LogNames = Nothing
            ' A copy needs two distinct logs, so the button stays disabled when only one exists.
            If CmbLogSource.Items.Count > 1 Then
               BtnLogLog.Enabled = True
            Else
               BtnLogLog.Enabled = False
            End If
         Case "TabBufferFilter"
            ' Order matters: BtnBufferOk and CmbBufferField_SelectedIndexChanged switch on the
            ' index (0 DATE, 1 DXCC, 2 BURO, 3 COMMENT).
            CmbBufferField.Items.Add("DATE")
            CmbBufferField.Items.Add("DXCC")
            CmbBufferField.Items.Add("BURO")
            CmbBufferField.Items.Add("COMMENT")
            CmbBufferField.Items.Add("QSLr")

            CmbDxcc2.Visible = False
            CmbBuro.Visible = False
            '----Scelta filtri
            CmbDxcc2.SelectedIndex = 0
            CmbBufferField.SelectedIndex = 0
            CmbBuro.SelectedIndex = 0
            Try
               ' Here VarBuffer still holds the incoming log name; errors are swallowed and the
               ' pickers keep their defaults.
               objDataSet = BBL.GetMinMaxDateFromLog(VarBuffer)
               If IsDate(objDataSet.Rows(0).Item(0)) Then MinDate2.Value = objDataSet.Rows(0).Item(0)
               If IsDate(objDataSet.Rows(0).Item(1)) Then MaxDate2.Value = objDataSet.Rows(0).Item(1)
               objDataSet.Dispose()
            Catch ExDS
            End Try
            ' Clearing here means a close without OK hands back an empty string, which adds no
            ' condition if appended.
            VarBuffer = ""
            BtnBufferOk.Enabled = True
      End Select
      Me.Cursor = Cursors.Default
   End Sub
   Private Sub BtnOk_Click(sender As System.Object, e As System.EventArgs) Handles BtnOk.Click
      Dim Filtro As String
      Dim SqlNewFiltro As String
      Dim DataMin As DateTime
      Dim DataMax As DateTime
      Dim LogName As String

      ' Cancelling the input box returns an empty string, which aborts before any query is built.
      LogName = InputBox(BBL.GetResource("NomeLogFiltrato"), "Filtered Log", "Filtered")
      If LogName = String.Empty Then Exit Sub

      Filtro = String.Empty
      ' With $, the fragment is INSTR(column, quoted value) AND, a substring match; BAND and MODE
      ' map to the BANDA and MODO columns and take their value from the matching combo, as DXCC
      ' does.
      If CmbFilter.Text = "$" Then
         Dim Campo As String = CmbField.Text
         Dim Valore As String = TextValue.Text
         If CmbField.Text = "BAND" Then
            Campo = "BANDA"
            Valore = CmbBand.Text
         ElseIf CmbField.Text = "MODE" Then
            Campo = "MODO"
            Valore = CmbMode.Text
         ElseIf CmbField.Text = "DXCC" Then
            Valore = CmbDxcc.Text
         End If
         Filtro = "INSTR(" & Campo & "," & CTsql(Valore) & ")" & " AND "
      ElseIf CmbField.Text = "ITU" Then
         ' ITU and PWR compare as numbers: Val keeps the leading number of the text, so "12abc"
         ' gives 12 and "abc" gives 0. The PWR column is converted with VAL as well.
         Filtro = "ITU " & CmbFilter.Text & Val(TextValue.Text) & " AND "
      ElseIf CmbField.Text = "BAND" Then
         Filtro = "BANDA " & CmbFilter.Text & " " & CTsql(CmbBand.Text) & " AND "
      ElseIf CmbField.Text = "MODE" Then
         Filtro = "MODO " & CmbFilter.Text & " " & CTsql(CmbMode.Text) & " AND "
      ElseIf CmbField.Text = "PWR" Then
         Filtro = "VAL(PWR) " & CmbFilter.Text & " " & Val(TextValue.Text) & " AND "
      ElseIf CmbField.Text = "IOTA" Then
         Filtro = "IOTA_REF " & CmbFilter.Text & " " & CTsql(TextValue.Text) & " AND "
      ElseIf CmbField.SelectedItem = "DXCC" Then
         Filtro = "DXCC " & CmbFilter.Text & " " & CTsql(CmbDxcc.Text) & " AND "
      Else
         ' Other fields use the combo text as column name and a quoted value, e.g. CALLSIGN = plus
         ' CTsql of the text. Every branch ends in " AND " so the log-name condition can follow.
         Filtro = CmbField.Text & " " & CmbFilter.Text & " " & CTsql(TextValue.Text) & " AND "
      End If

      SqlNewFiltro = String.Empty
      SqlNewFiltro = "SELECT * FROM mylog left join eqsl on eqsl.eid=mylog.id WHERE " & Filtro
      SqlNewFiltro &= "logname=" & CTsql(SourceLog)
      ' Only hour and minute are kept from the time pickers; seconds are forced to 0 and 59 so the
      ' last chosen minute is fully included. ORDER BY is added only when no date range is
      ' applied.
      If CheckDate.Checked Then
         DataMin = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
         DataMax = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
         SqlNewFiltro &= " AND DATAUTC BETWEEN " & DTsql(DataMin) & " AND " & DTsql(DataMax)
      Else
         SqlNewFiltro &= " ORDER BY DATAUTC DESC"
      End If


      ' Spaces in the new log name become underscores. Only ExecSqlOK closes the form, so after an
      ' error or a duplicate name the user can change the choices and retry.
      Select Case BBL.CreaLogFiltrato(SourceLog, LogName.Replace(" ", "_"), SqlNewFiltro)
         Case ClassBBlogger.SqlState.ExecSqlUnknow, ClassBBlogger.SqlState.ExecSqlError
            MsgBox(BBL.GetResource("MsgNofiltered"), MsgBoxStyle.Information)
         Case ClassBBlogger.SqlState.ExecSqlDuplicate
            MsgBox(BBL.GetResource("MsgLogDuplicate"), MsgBoxStyle.Critical)
         Case ClassBBlogger.SqlState.ExecSqlOK
            MsgBox(BBL.GetResource("MsgLogCreateok"), MsgBoxStyle.Information)
            Me.Close()
      End Select

   End Sub

   Private Sub BtnLogLog_Click(sender As System.Object, e As System.EventArgs) Handles BtnLogLog.Click
      ' Copying a log into itself is refused before asking for confirmation.
      If CmbLogSource.Text = CmbLogDest.Text Then
         MsgBox(BBL.GetResource("String11"), MsgBoxStyle.Exclamation)
         Exit Sub
      End If
      If MsgBox(BBL.GetResource("String12") & Space(1) & CmbLogSource.Text & Space(1) & " in " & Space(1) & CmbLogDest.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
         ' The checkboxes pass the delete-old-log and comment options; ReloadLog is raised only
         ' when BBL reports ExecSqlOK.
         If BBL.ImportaLogLog(CmbLogSource.Text, CmbLogDest.Text, CheckDelOldLog.Checked, CheckComment.Checked) = ClassBBlogger.SqlState.ExecSqlOK Then
            MsgBox(BBL.GetResource("StringSuccesso"), MsgBoxStyle.Information)
            RaiseEvent ReloadLog()
         End If
      End If
      ' The form closes whatever the answer or the result.
      Me.Close()
   End Sub

   Private Sub CmbField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbField.SelectedIndexChanged
      ' Exactly one value editor is visible at a time, and its content is what BtnOk reads for the
      ' selected field.
      If CmbField.SelectedItem = "DXCC" Then
         CmbDxcc.Visible = True
         TextValue.Visible = False
         CmbBand.Visible = False
         CmbMode.Visible = False
      ElseIf CmbField.SelectedItem = "BAND" Then
         TextValue.Visible = False
         CmbDxcc.Visible = False
         CmbBand.Visible = True
         CmbMode.Visible = False
      ElseIf CmbField.SelectedItem = "MODE" Then
         TextValue.Visible = False
         CmbDxcc.Visible = False
         CmbBand.Visible = False
         CmbMode.Visible = True
      Else
         TextValue.Visible = True
         CmbDxcc.Visible = False
         CmbBand.Visible = False
         CmbMode.Visible = False
      End If
   End Sub


   Private Sub BtnBufferOk_Click(sender As System.Object, e As System.EventArgs) Handles BtnBufferOk.Click
      Dim Filtro As String = ""
      ' Indexes without a case leave Filtro empty, so VarBuffer comes back empty.
      Select Case CmbBufferField.SelectedIndex
         Case 0
            Dim DataMin As DateTime
            Dim DataMax As DateTime
            DataMin = New DateTime(MinDate2.Value.Year, MinDate2.Value.Month, MinDate2.Value.Day, 0, 0, 0)
            DataMax = New DateTime(MaxDate2.Value.Year, MaxDate2.Value.Month, MaxDate2.Value.Day, 23, 59, 59)
            ' Whole days are covered from 00:00:00 on the first date to 23:59:59 on the last.
            Filtro = " AND mylog.datautc BETWEEN " & DTsql(DataMin) & " AND " & DTsql(DataMax) & ""
         Case 1
            Filtro = " AND mylog.dxcc=" & CTsql(CmbDxcc2.Text)
         Case 2
            Filtro = " AND BURO=" & CTsql(CmbBuro.Text)
         Case 3
            ' Both the column and the search text are uppercased, which makes the substring match
            ' case-insensitive.
            Filtro = " AND instr(ucase(mylog.comment)," & CTsql(TextBuffer.Text.ToUpper) & ")"
      End Select
      ' The result is read from VarBuffer after the form closes.
      VarBuffer = Filtro
      Me.Close()
   End Sub


   Private Sub CmbBufferField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBufferField.SelectedIndexChanged
      Select Case CmbBufferField.SelectedIndex
         Case 0
            GroupDate.Visible = True
            CmbDxcc2.Visible = False
            CmbBuro.Visible = False
            LblBuffer.Visible = False
            TextBuffer.Visible = False
         Case 1
            GroupDate.Visible = False
            CmbDxcc2.Visible = True
            CmbBuro.Visible = False
            LblBuffer.Visible = True
            TextBuffer.Visible = False
         Case 2
            GroupDate.Visible = False
            CmbDxcc2.Visible = False
            CmbBuro.Visible = True
            LblBuffer.Visible = True
            TextBuffer.Visible = False
         Case 3
            GroupDate.Visible = False
            CmbDxcc2.Visible = False
            CmbBuro.Visible = False
            LblBuffer.Visible = True
            TextBuffer.Visible = True
      End Select
   End Sub

   ''' <summary>
   ''' Runs at load and whenever CheckDate changes, so the range pickers are visible only when BtnOk
   ''' will apply them.
   ''' </summary>
   Private Sub OpzioniCalendari()
      If CheckDate.Checked Then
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

   Private Sub CheckDate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDate.CheckedChanged
      OpzioniCalendari()
   End Sub
End Class
