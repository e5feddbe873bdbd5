Imports System.IO
Imports BBlogger.ClassBBlogger
''' <summary>
''' Runs searches over the QSO log tables and lets the user act on the hits. The criterion chosen in
''' CmbFind becomes a SELECT: QuerySerch starts it and FindTextLike, RicercaDate, RicercadateQsl or
''' RicercaRef completes it. VaiInRicerca then adds the log-name filter and the ordering, binds the
''' result to GridFound and styles it. Row actions mostly read the QSO id from cell 1, because
''' QuerySerch puts id second after codedxcc. Bulk edits arrive as events from FormQsoChange, which
''' update the database for each selected QSO and then reload the log; single edits, deletions and
''' QSL-received changes reach the owner through this form's three events. Window geometry, column
''' sizing and the ticked result columns are kept in the ini between FormRicerche_Load and
''' FormClosing.
''' </summary>
Public Class FormRicerche
    ''' <summary>
    ''' Raised after MenuEliminaQSO deletes the selected row, carrying the id of the QSO that was
    ''' removed.
    ''' </summary>
    Public Event Deleterecord(ByVal nID As Integer)
    ''' <summary>
    ''' Raised by RefreshLogAfterChange with the edited QSOLOG once an edit form has reported a
    ''' change.
    ''' </summary>
    Public Event RefreshLogAfterFind(ByVal q As QSOLOG)
    Public Event RefreshLogAfterQslRx(ByVal idq As Integer, ByVal strQsl As String)
    ''' <summary>
    ''' Numeric ids parsed from the file names in BBL.qslImagePath by LoadQSLCard; Load_QslImage
    ''' marks a row as having a card when its id is in this list.
    ''' </summary>
    Dim ListOfQSL As ArrayList
    ''' <summary>
    ''' These four flags are set by VaiInRicerca when the result holds an eqslr, qslr, qsls or
    ''' lotwqslr column. GridFound_CellFormatting reads them to decide which colouring rules can
    ''' run.
    ''' </summary>
    Dim coleQslr As Boolean
    Dim colQslr As Boolean
    Dim colQsls As Boolean
    Dim colLotW As Boolean
    ''' <summary>
    ''' Column auto-size mode as stored in the ini: 1 is DataGridViewAutoSizeColumnsMode.None and 10
    ''' is DisplayedCells, toggled by CheckCol.
    ''' </summary>
    Dim ModoColumn As Short

    ''' <summary>
    ''' Escape closes the form. F4 does the opposite of a double-click on the grid: with
    ''' BBL.OptEditQsoF4 set it opens the QSO editor, otherwise it opens the QSL picture.
    ''' </summary>
    Private Sub FormRicerche_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 Then
            If BBL.OptEditQsoF4 Then
                ModificaQSO()
            Else
                OpenQslImage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor that matches the current log type for the first selected row's id and waits
    ''' for it modally. Each editor's UpdateGridLog event is routed to RefreshLogAfterChange, so the
    ''' grid row is patched while the dialog is still open.
    ''' </summary>
    Private Sub ModificaQSO()
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A log type other than the three listed opens nothing. With no row selected,
            ' SelectedRows(0) throws and the catch only restores the cursor.
            Select Case VistaLogOM.TIPOLOG
                Case TipoLOG.EXPEDITIONER
                    Dim f As New FormExpedition
                    f.IDqso = GridFound.SelectedRows(0).Cells(1).Value
                    AddHandler f.UpdateGridLog, (AddressOf RefreshLogAfterChange)
                    f.ShowDialog()
                    f.Dispose()
                Case TipoLOG.HUNTER
                    Dim f As New FormQSO
                    f.IDqso = GridFound.SelectedRows(0).Cells(1).Value
                    AddHandler f.UpdateGridLog, (AddressOf RefreshLogAfterChange)
                    f.ShowDialog()
                    f.Dispose()
                Case TipoLOG.SWL
                    Dim f As New FormSwl
                    f.IDqso = GridFound.SelectedRows(0).Cells(1).Value
                    AddHandler f.UpdateGridLog, (AddressOf RefreshLogAfterChange)
                    f.ShowDialog()
                    f.Dispose()
            End Select
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies an edited QSO back into its grid row and then forwards it to the owner through
    ''' RefreshLogAfterFind. The row is found by matching cell 1 against qso.ID, and the matching
    ''' row is also selected.
    ''' </summary>
    Private Sub RefreshLogAfterChange(ByVal qso As QSOLOG)
        Try
            Dim I As Integer
            For I = 0 To GridFound.RowCount - 1
                If GridFound.Rows(I).Cells(1).Value = qso.ID Then
                    GridFound.Rows(I).Selected = True
                    Exit For
                End If
            Next
            Try
                ' DATA1 and DATA2 both receive DATAUTC_ON; SetGridStyle formats one as a date and
                ' the other as a time.
                GridFound.Rows(I).Cells("DATA1").Value = qso.DATAUTC_ON
            Catch ex As Exception

            End Try

            Try
                GridFound.Rows(I).Cells("DATA2").Value = qso.DATAUTC_ON
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("CALLSIGN").Value = qso.CALLSIGN
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("CALL HRD").Value = qso.CALLSIGN
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("CALL InQSO").Value = qso.CALLSIGN
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("MODO").Value = qso.MODO
            Catch ex As Exception

            End Try

            Try
                GridFound.Rows(I).Cells("BANDA").Value = qso.BANDA
            Catch ex As Exception

            End Try

            Try
                GridFound.Rows(I).Cells("WAC").Value = qso.WAC
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("WAZ").Value = qso.WAZ
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("WPX").Value = qso.WPX
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("ITU").Value = qso.ITU
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("country").Value = qso.DXCC
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("QSLs").Value = qso.QSLs
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("QSLr").Value = qso.QSLr
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("RSTr").Value = qso.RSTr
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("RSTs").Value = qso.RSTs
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("NAMEOM").Value = qso.NAMEOM
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("QTH").Value = qso.QTH
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("COMMENT").Value = qso.COMMENT
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("QSL_MANAGER").Value = qso.QSL_MANAGER
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("LOCATOR").Value = qso.LOCATOR
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("PROP").Value = qso.PROPAGAZIONE
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("QRB").Value = qso.QRB
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("FREQ").Value = qso.FREQ
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("SATNAME").Value = qso.SATNAME
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("SATMODE").Value = qso.SATMODE
            Catch ex As Exception

            End Try
            Try
                ' Dates of 1948 or earlier are not copied, so a placeholder such as the 1900-01-01
                ' written by the QSL-reset actions leaves the cell as it was.
                If qso.DateQSLs.Year > 1948 Then
                    GridFound.Rows(I).Cells("dateqsls").Value = qso.DateQSLs
                End If
            Catch ex As Exception

            End Try
            Try
                If qso.DateQSLr.Year > 1948 Then
                    GridFound.Rows(I).Cells("dateqslr").Value = qso.DateQSLr
                End If
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("HRDLOG").Value = qso.Hrdnet
            Catch ex As Exception

            End Try

            Try
                ' The STATE result field is selected as WAS (see AddMoreFields), which is why the
                ' grid column carries that name.
                GridFound.Rows(I).Cells("WAS").Value = qso.REF_AWD.WAS
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("COUNTY").Value = qso.REF_AWD.COUNTY
            Catch ex As Exception

            End Try
            Try
                GridFound.Rows(I).Cells("enzolog").Value = qso.ENZOLOG
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        ' Raised even when the row was not found or a write failed, since the Try blocks above
        ' only guard the grid updates.
        RaiseEvent RefreshLogAfterFind(qso)

    End Sub

    ''' <summary>
    ''' Localises the captions and fills the criterion, award, propagation and result-column lists.
    ''' It then loads the log names and restores the saved geometry, column mode and column ticks
    ''' from the ini, and finally reads the QSL card ids. Any exception silently ends the setup at
    ''' the point where it occurred.
    ''' </summary>
    Private Sub FormRicerche_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblCampo.Text = BBL.GetResource("String192")
            LblCampiLog.Text = BBL.GetResource("String167")
            LblMinDate.Text = BBL.GetResource("String87") + " >="
            LblMaxDate.Text = BBL.GetResource("String87") + " <="

            MenuQslRY.Text = BBL.GetResource("String127")
            MenuQslRD.Text = BBL.GetResource("String128")
            SetRToQslR.Text = BBL.GetResource("String126")
            SetQSLrNonRic.Text = BBL.GetResource("String237")
            MenuModificaQSO.Text = BBL.GetResource("String222")
            MenuEliminaQSO.Text = BBL.GetResource("String135")

            MenuModQso.Text = BBL.GetResource("String136")
            MenuQthSelection.Text = BBL.GetResource("String137")
            MenuDelSelection.Text = BBL.GetResource("String138")
            MenuInviaQslEmail.Text = BBL.GetResource("QSLInviaPerEmail")

            Me.Text = BBL.GetResource("String200")
            LblCampiAw.Text = BBL.GetResource("String168")


            ' =================================
            ' field ricercabili in MYLOG
            ' =================================
            CmbFind.Items.Add("CALLSIGN")
            CmbFind.Items.Add("DATE QSO")
            CmbFind.Items.Add("QTH")
            CmbFind.Items.Add("COMMENT")
            CmbFind.Items.Add("AWARD REF.")
            CmbFind.Items.Add("MODE")
            CmbFind.Items.Add("BAND")
            CmbFind.Items.Add("DXCC")
            CmbFind.Items.Add("WAC")
            CmbFind.Items.Add("WAZ")
            CmbFind.Items.Add("WPX")
            CmbFind.Items.Add("ITU")
            CmbFind.Items.Add("MANAGER")
            CmbFind.Items.Add("LOCATOR")
            CmbFind.Items.Add("PROP")
            CmbFind.Items.Add("DATE QSLs")
            CmbFind.Items.Add("DATE QSLr")

            ' The order of the items above fixes the meaning of CmbFind.SelectedIndex: 0 CALLSIGN,
            ' 1 DATE QSO, 2 QTH, 3 COMMENT, 4 AWARD REF., 5 MODE, 6 BAND, 7 DXCC, 8 WAC, 9 WAZ, 10
            ' WPX, 11 ITU, 12 MANAGER, 13 LOCATOR, 14 PROP, 15 and 16 the QSL dates.
            ' CmbFind_SelectedIndexChanged, AvviaRicerca, FindTextLike and VaiInRicerca all test
            ' these numbers, so inserting an item shifts each of them.
            CmbFind.Text = "CALLSIGN"

            TextFind.Font = New Font(BBL.MyFont, FontStyle.Regular)
            TextFind.Select()

            CmbDxcc.Visible = False
            ' FindTextLike matches this first entry by its exact text and turns the DXCC criterion
            ' into a test for any non-empty country.
            CmbDxcc.Items.Add("_All Countries")
            For Each dictionaryEntryVariable As DictionaryEntry In BBL.ObjDxcc.ListCountries
                CmbDxcc.Items.Add(dictionaryEntryVariable.Value)
            Next
            CmbDxcc.SelectedIndex = 0

            ' =================================
            ' field ricercabili in AWARD
            ' =================================
            For Each StrA As String In [Enum].GetNames(GetType(ClassAward.CUSTOMERaward))
                ' CUSTOMIZE is left out. Every other award name becomes a tickable field, searched
                ' by RicercaRef and added as a result column by AddMoreFields.
                If StrA <> ClassAward.CUSTOMERaward.CUSTOMIZE.ToString Then
                    Me.CheckedAward.Items.Add(StrA, False)
                End If
            Next
            ' Selecting an item does not tick it, so no award is searched until the user checks
            ' one.
            CheckedAward.SelectedIndex = 0

            ' =================================
            ' field ricercabili in PROP
            ' =================================
            For Each StrP As String In [Enum].GetNames(GetType(ClassBBlogger.ViaMode))
                ' Underscores in the enum names are removed before listing; the chosen text is
                ' then used as is as the PROP search value.
                CmbProp.Items.Add(StrP.Replace("_", ""))
            Next

            ' =================================
            ' field ricercabili in LOG (sono checked_box)
            ' =================================
            CheckedLog.Items.Add("WAC", False)
            CheckedLog.Items.Add("WAZ", False)
            CheckedLog.Items.Add("WPX", False)
            CheckedLog.Items.Add("ITU", False)

            ' The Boolean is the initial tick: the QSL status and date columns and COMMENT start
            ' ticked, but any state saved under SearchLogColumns overrides these defaults further
            ' down.
            CheckedLog.Items.Add("QSLs", True)
            CheckedLog.Items.Add("DateQSLs", True)
            CheckedLog.Items.Add("QSLr", True)
            CheckedLog.Items.Add("DateQSLr", True)
            CheckedLog.Items.Add("eQSLs", False)
            CheckedLog.Items.Add("eQSLr", False)
            CheckedLog.Items.Add("LoTwQSLs", False)
            CheckedLog.Items.Add("LoTwQSLr", False)

            CheckedLog.Items.Add("RSTr", False)
            CheckedLog.Items.Add("RSTs", False)
            CheckedLog.Items.Add("NAMEOM", False)
            CheckedLog.Items.Add("QTH", False)
            CheckedLog.Items.Add("COMMENT", True)
            CheckedLog.Items.Add("QSL_MANAGER", False)
            CheckedLog.Items.Add("LOCATOR", False)
            CheckedLog.Items.Add("PROP", False)
            CheckedLog.Items.Add("QRB", False)
            CheckedLog.Items.Add("FREQ", False)
            CheckedLog.Items.Add("SATMODE", False)
            CheckedLog.Items.Add("SATNAME", False)
            CheckedLog.Items.Add("PWR", False)


            ' HRDLOG, QRZLOG, STATE and MY-WWL are display names; AddMoreFields rewrites them to
            ' the real columns HRDNET, ENZOLOG, WAS and MYLOCATOR.
            CheckedLog.Items.Add("HRDLOG", False)
            CheckedLog.Items.Add("QRZLOG", False)
            CheckedLog.Items.Add("STATE")
            CheckedLog.Items.Add("COUNTY")

            CheckedLog.Items.Add("OPERATOR", False)
            CheckedLog.Items.Add("MY-WWL", False)

            ' With no document option chosen, the export button is disabled.
            If BBL.OptDocuments = DOCUMENTI.NODOC Then BtnExcel.Enabled = False

            '========================
            'load al combo dei logs
            '========================
            Dim dictionaryLogName = BBL.GetAllLogName()
            ' With no logs at all the form closes before any further setup.
            If dictionaryLogName.Count = 0 Then
                Me.Close()
                Exit Sub
            End If

            For Each logEntry As DictionaryEntry In dictionaryLogName
                ' Only the log currently shown in the main view starts ticked; VaiInRicerca turns
                ' the ticked names into the logname filter.
                If logEntry.Value = (VistaLogOM.LOGNAME) Then
                    CheckLog.Items.Add(logEntry.Value, True)
                Else
                    CheckLog.Items.Add(logEntry.Value)
                End If
            Next

            ' A missing or non-numeric setting reads as 0 and falls back to 1 (None). A value of
            ' 10 ticks CheckCol, whose handler writes the value back to the ini.
            ModoColumn = Val(LeggeFileIniBBLogger("MainConfiguration", "SearchColSize"))
            If ModoColumn = 0 Then ModoColumn = 1
            If ModoColumn = 10 Then CheckCol.Checked = True

            dictionaryLogName = Nothing

            '====================================
            ' Posizione e dimensione della Form
            '=====================================
            Dim PosForm As String = LeggeFileIniBBLogger("MainConfiguration", "SearchFormLoc")
            Dim SizeForm As String = LeggeFileIniBBLogger("MainConfiguration", "SearchFormSize")
            Dim xLoc As Integer, yLoc As Integer
            Dim MyStrings As String() = PosForm.Split(New Char() {","c})
            Dim MyStrings2 As String() = SizeForm.Split(New Char() {","c})

            ' Location and size are stored as "x,y" and "width,height". Anything that does not
            ' split into exactly two parts keeps the default: a bad location centres the form and
            ' a bad size keeps the designer size.
            If MyStrings.Length = 2 Then
                xLoc = MyStrings(0)
                yLoc = MyStrings(1)
                Me.Location = New Point(xLoc, yLoc)
            Else
                Me.StartPosition = FormStartPosition.CenterScreen
            End If

            If MyStrings2.Length = 2 Then
                Me.Width = MyStrings2(0)
                Me.Height = MyStrings2(1)
            End If

            '=================================================
            ' Stato delle colonne dei record nei log
            '=================================================
            Dim ColStatus = LeggeFileIniBBLogger("MainConfiguration", "SearchLogColumns")
            ' Stored as one 0/1 per CheckedLog item in list order with a trailing comma, for
            ' example "1,0,1,"; the empty piece after the last comma is skipped. Ticks are applied
            ' by position, so adding or reordering CheckedLog items above changes which column
            ' each saved flag lands on.
            If ColStatus <> "" Then
                Dim ArrayStatus As String() = ColStatus.Split(New Char() {","c})
                For I As Integer = 0 To ArrayStatus.Length - 1
                    If ArrayStatus(I) <> "" Then CheckedLog.SetItemChecked(I, CBool(ArrayStatus(I)))
                Next
            End If

            ' The card folder is scanned only here, so card images added while the form is open
            ' are not marked until it is reopened.
            LoadQSLCard()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Switches the grid between DisplayedCells (10) and None (1) sizing and stores the choice at
    ''' once; SetGridStyle applies it again after each search.
    ''' </summary>
    Private Sub CheckCol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckCol.CheckedChanged

        ModoColumn = IIf(CheckCol.Checked = True, 10, 1)
        ScriviFileIniBBlogger("MainConfiguration", "SearchColSize", CStr(ModoColumn))
        GridFound.AutoSizeColumnsMode = ModoColumn
    End Sub
    Private Sub FormRicerche_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Geometry is saved only when the form is not minimized, because a minimized window
        ' reports a location and size that would bring the form back out of view.
        If Me.WindowState <> FormWindowState.Minimized Then
            ScriviFileIniBBlogger("MainConfiguration", "SearchFormLoc", Me.Location.X.ToString + "," + Me.Location.Y.ToString)
            ScriviFileIniBBlogger("MainConfiguration", "SearchFormSize", Me.Width.ToString + "," + Me.Height.ToString)
        End If

        SalvaImpostazioni()
    End Sub

    ' =================================================================================
    ' carica i nomi delle qsl card
    ' =================================================================================
    Private Sub LoadQSLCard()
        ' Builds ListOfQSL from the card image files. The list is created before the folder is
        ' read, so a missing folder leaves it empty rather than Nothing and Load_QslImage can
        ' still call Contains. Dir returns the bare file name and Val reads its leading digits:
        ' 1234.jpg gives 1234, while a name starting with a letter gives 0.
        Try
            ListOfQSL = New ArrayList
            For Each Filename As String In Directory.GetFiles(BBL.qslImagePath)
                ' DoEvents keeps the form responsive while a large folder is scanned.
                Application.DoEvents()
                ListOfQSL.Add(CLng(Val(Dir(Filename, FileAttribute.Normal))))
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs a finished SELECT: it appends the log-name filter and the ordering and binds the result
    ''' to GridFound. It then adds the card column, styles the grid and fills the card icons in that
    ''' order, because Load_QslImage writes into the qslcard column that QslImageColumn creates.
    ''' Zero rows or any failure shows the not-found message.
    ''' </summary>
    Private Sub VaiInRicerca(ByVal sql As String)
        Try
            Me.Cursor = Cursors.WaitCursor
            LblInfo.Text = String.Empty
            GridFound.DataSource = Nothing
            Dim WHERE_LOG As String = ""
            Dim i2 As Short
            For i2 = 0 To CheckLog.Items.Count - 1
                If CheckLog.GetItemChecked(i2) Then
                    ' With logs A and B ticked this builds " logname=A or logname=B or", each name
                    ' passed through CTsql. The next step cuts the last two characters and trims,
                    ' giving "AND (logname=A or logname=B)". With nothing ticked, no log filter is
                    ' added and every log is searched.
                    WHERE_LOG = WHERE_LOG + " logname=" & CTsql(CheckLog.Items(i2)) + " or"
                End If
            Next


            If WHERE_LOG.Length > 2 Then
                sql = sql + " AND (" & WHERE_LOG.Substring(0, WHERE_LOG.Length - 2).Trim & ")"
            End If

            ' Callsign searches are listed alphabetically; every other criterion is listed newest
            ' first.
            If CmbFind.SelectedIndex = 0 Then
                sql = sql & " order by callsign asc"
            Else
                sql = sql & " order by datautc desc"
            End If
            GridFound.DataSource = BBL.SearchQsoInLog(sql)
            If GridFound.Rows.Count > 0 Then
                For I3 As Short = 0 To GridFound.ColumnCount - 1
                    If GridFound.Columns(I3).Name.ToLower = "eqslr" Then
                        coleQslr = True
                    ElseIf GridFound.Columns(I3).Name.ToLower = "qslr" Then
                        colQslr = True
                    ElseIf GridFound.Columns(I3).Name.ToLower = "qsls" Then
                        colQsls = True
                    ElseIf GridFound.Columns(I3).Name.ToLower = "lotwqslr" Then
                        colLotW = True
                    End If
                Next
                QslImageColumn()
                SetGridStyle()
                Load_QslImage()
                LblInfo.Text = BBL.GetResource("StringFound") + " : " + CStr(GridFound.Rows.Count)
                LblInfo.BackColor = Color.Lime
            Else
                GridFound.DataSource = Nothing
                LblInfo.Text = BBL.GetResource("StringNoFound")
                LblInfo.BackColor = Color.OrangeRed
                MsgBox(LblInfo.Text, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            LblInfo.Text = BBL.GetResource("StringNoFound")
            LblInfo.BackColor = Color.OrangeRed
            MsgBox(LblInfo.Text, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Card icons are refreshed on every selection change as well as after each search.
    ''' </summary>
    Private Sub GridFound_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFound.SelectionChanged
        Load_QslImage()
    End Sub

    ''' <summary>
    ''' Sets the qslcard image of each row: one icon when a card file named after the row's id was
    ''' found, another otherwise. Every row is rescanned on each call.
    ''' </summary>
    Private Sub Load_QslImage()
        Try
            If GridFound.RowCount = 0 Then Exit Sub
            Dim img1 As Image = BBL.LoadFlagCountry("ButtonDisplay")
            Dim img2 As Image = BBL.LoadFlagCountry("qsl_vuota")

            For I As Integer = 0 To GridFound.RowCount - 1
                If ListOfQSL.Contains(CLng(GridFound.Rows(I).Cells("id").Value)) Then
                    GridFound.Rows(I).Cells("qslcard").Value = img1
                Else
                    GridFound.Rows(I).Cells("qslcard").Value = img2
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the fixed look, hides codedxcc and id, formats the two datautc copies as date and
    ''' time, and renames a few headers. Widths saved by SalvaImpostazioni are reapplied only in
    ''' mode 1, since an automatic mode would size the columns itself.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With GridFound
                .AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor
                .ColumnHeadersDefaultCellStyle.SelectionForeColor = .ColumnHeadersDefaultCellStyle.ForeColor
                .MultiSelect = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                ' The names as the query gives them: Mono's column look-up by name heeds the case.
                .Columns("CODEDXCC").Visible = False
                .Columns("ID").Visible = False

                .Columns("data1").DefaultCellStyle.Format = "dd-MM-yyyy"
                .Columns("data2").DefaultCellStyle.Format = "HH:mm"

                .Columns("data1").HeaderText = "DD-MM-YYYY"
                .Columns("data2").HeaderText = "UTC TIME"

                'colonne fisse
                If .Columns("MODO") IsNot Nothing Then .Columns("MODO").HeaderText = "MODE"
                If .Columns("BANDA") IsNot Nothing Then .Columns("BANDA").HeaderText = "BAND"
                If .Columns("FREQ") IsNot Nothing Then
                    .Columns("FREQ").HeaderText = "FREQ(Mhz)"
                    .Columns("FREQ").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

                If .Columns("PWR") IsNot Nothing Then
                    .Columns("PWR").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

                If .Columns("ENZOLOG") IsNot Nothing Then .Columns("ENZOLOG").HeaderText = "QRZLOG"
                If .Columns("HRDNET") IsNot Nothing Then .Columns("HRDNET").HeaderText = "HRDLOG"

                .Visible = True
                .AutoSizeColumnsMode = ModoColumn

                'setta la grandezza della colonne se modo 1
                If LeggeFileIniBBLogger("MainConfiguration", "SearchWidthColumns") <> "" And ModoColumn = 1 Then
                    ' Saved widths look like "80;120;60;". The trailing separator leaves an empty
                    ' last piece, so the loop stops at Length-2 and sets columns 0 to 2. Widths
                    ' are applied by column position, in the order the current result presents its
                    ' columns.
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    Dim SavedWidth As String() = LeggeFileIniBBLogger("MainConfiguration", "SearchWidthColumns").Split(New Char() {";"c})
                    For K As Short = 0 To SavedWidth.Length - 2
                        .Columns(K).Width = SavedWidth(K)
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the column mode, the current column widths and the ticked result columns to the ini;
    ''' called from FormClosing.
    ''' </summary>
    Private Sub SalvaImpostazioni()

        Try
            ScriviFileIniBBlogger("MainConfiguration", "SearchColSize", CStr(ModoColumn))

            'salva la grandezza delle colonne
            If GridFound.ColumnCount > 0 Then
                ' Runs only when a search has produced columns; otherwise the widths saved earlier
                ' are kept.
                Dim WidthOfColumns As String = String.Empty
                For I As Integer = 0 To GridFound.ColumnCount - 1
                    WidthOfColumns = WidthOfColumns & CStr(GridFound.Columns(I).Width) & ";"
                Next
                ScriviFileIniBBlogger("MainConfiguration", "SearchWidthColumns", WidthOfColumns)
            End If

            '----------------------------------------
            'Stato delle colonne ricercate nei log
            '----------------------------------------
            Dim Sfrase As String = ""
            ' One 0/1 per CheckedLog item followed by a comma, for example "1,0,1,", the format
            ' FormRicerche_Load reads back.
            For IC As Integer = 0 To CheckedLog.Items.Count - 1
                Sfrase &= IIf(CheckedLog.GetItemChecked(IC), "1", "0") & ","
            Next
            ScriviFileIniBBlogger("MainConfiguration", "SearchLogColumns", Sfrase)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Places the card image column at the end of the grid. Removing any earlier copy first keeps
    ''' repeated searches from stacking duplicate qslcard columns, and Stretch fits the icon to the
    ''' cell.
    ''' </summary>
    Private Sub QslImageColumn()
        Try
            If GridFound.Columns("qslcard") IsNot Nothing Then GridFound.Columns.Remove("qslcard")
            Dim imgColumn As New DataGridViewImageColumn
            imgColumn.DataPropertyName = "qslcard"
            imgColumn.Name = "qslcard"
            imgColumn.HeaderText = "QSL Card"
            imgColumn.ReadOnly = True
            imgColumn.ImageLayout = DataGridViewImageCellLayout.Stretch
            GridFound.Columns.Add(imgColumn)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Double-click opens the editor when BBL.OptEditQsoF4 is off and the card picture when it is
    ''' on, the mirror of the F4 key.
    ''' </summary>
    Private Sub GridFound_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFound.DoubleClick
        If BBL.OptEditQsoF4 = False Then
            ModificaQSO()
        Else
            OpenQslImage()
        End If
    End Sub

    ''' <summary>
    ''' Shows the picture form first and then asks it to load the card for the first selected row's
    ''' id.
    ''' </summary>
    Private Sub OpenQslImage()
        Dim ID As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
        Dim F As New FormQslPicture
        F.Show()
        F.OpenQsoImage(ID)
    End Sub

    Private Sub GridFound_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles GridFound.CellFormatting

        Try
            If colQslr And colQsls Then

                Dim gridCellRow As DataGridViewRow = GridFound.Rows(e.RowIndex)
                Dim qslrx As Object = gridCellRow.Cells("QSLr").Value
                If qslrx = "Y" OrElse qslrx = "D" Then
                    'color green in Qsl rec
                    Dim qsls As Object = gridCellRow.Cells("QSLs").Value
                    If qsls = "Y" OrElse qsls = "D" OrElse qsls = "I" OrElse qsls = "O" Then
                        gridCellRow.DefaultCellStyle.BackColor = Color.Lime

                    ElseIf qsls = "N" Then ' verde ma da spedire
                        gridCellRow.DefaultCellStyle.BackColor = Color.Orange

                    End If

                ElseIf qslrx = "N" Then

                    ' Without an eqslr column the marker is skipped and the plain QSLs colours
                    ' apply, whatever the lotw option says.
                    If Not coleQslr Then
                        Dim qsls As Object = gridCellRow.Cells("QSLs").Value
                        If qsls = "Y" OrElse qsls = "D" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Yellow

                        ElseIf qsls = "I" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Pink

                        ElseIf qsls = "O" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Goldenrod

                        ElseIf qsls = "N" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.White
                        End If

                    ElseIf BBL.usaMarkerLotw And colLotW = True Then
                        ' With the lotw option on and a lotwqslr column, a Y there takes
                        ' precedence over the QSLs colours. Appending an empty string lets a null
                        ' cell compare as text.
                        If gridCellRow.Cells("lotwqslr").Value & "" = "Y" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.LightBlue
                        Else
                            Dim qsls As Object = gridCellRow.Cells("QSLs").Value
                            If qsls = "Y" OrElse qsls = "D" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Yellow

                            ElseIf qsls = "I" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Pink

                            ElseIf qsls = "O" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Goldenrod

                            ElseIf qsls = "N" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.White
                            End If
                        End If

                    ElseIf Not BBL.usaMarkerLotw And coleQslr Then
                        ' With the option off, the eqslr column plays the same marker role
                        ' instead.
                        If gridCellRow.Cells("eqslr").Value & "" = "Y" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.LightBlue
                        Else
                            Dim qsls As Object = gridCellRow.Cells("QSLs").Value
                            If qsls = "Y" OrElse qsls = "D" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Yellow

                            ElseIf qsls = "I" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Pink

                            ElseIf qsls = "O" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.Goldenrod

                            ElseIf qsls = "N" Then
                                gridCellRow.DefaultCellStyle.BackColor = Color.White
                            End If
                        End If
                    Else

                        ' Reached with the option on but no lotwqslr column: only the QSLs colours
                        ' apply.
                        Dim qsls As Object = gridCellRow.Cells("QSLs").Value
                        If qsls = "Y" OrElse qsls = "D" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Yellow

                        ElseIf qsls = "I" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Pink

                        ElseIf qsls = "O" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.Goldenrod

                        ElseIf qsls = "N" Then
                            gridCellRow.DefaultCellStyle.BackColor = Color.White
                        End If
                    End If


                ElseIf qslrx = "I" Then
                    gridCellRow.DefaultCellStyle.BackColor = Color.LightGray
                End If
            End If
            ' QSL date cells holding a year before 1901 are shown empty, matching the 1900-01-01
            ' that the reset actions store. The indexes stay -1 when a date column is absent, so
            ' they match no real column.
            Dim DateColNameQsls As String = "DateQSLs"
            Dim DateColNameQslr As String = "DateQSLr"
            Dim ColumnQslsIndex As Integer = -1
            Dim ColumnQslrIndex As Integer = -1
            If GridFound.Columns.Contains(DateColNameQsls) AndAlso e.RowIndex >= 0 Then
                ColumnQslsIndex = GridFound.Columns(DateColNameQsls).Index
            End If
            If GridFound.Columns.Contains(DateColNameQslr) AndAlso e.RowIndex >= 0 Then
                ColumnQslrIndex = GridFound.Columns(DateColNameQslr).Index
            End If
            Dim d As Date
            ' FormattingApplied tells the grid the empty value is final and needs no further
            ' formatting.
            If (e.ColumnIndex = ColumnQslsIndex Or e.ColumnIndex = ColumnQslrIndex) AndAlso Date.TryParse(e.Value.ToString, d) AndAlso d.Year < 1901 Then
                e.Value = ""
                e.FormattingApplied = True
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Enter in the text box starts the same search as the OK button.
    ''' </summary>
    Private Sub TextFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextFind.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            AvviaRicerca()
        End If

    End Sub

    ''' <summary>
    ''' Builds the WHERE clause for single-field criteria and runs it. When the value came from a
    ''' list (CmbJolly has text or the DXCC list is shown) or the box is empty, it tests equality;
    ''' otherwise it matches text. In the LIKE branches a single quote in the input is doubled, so
    ''' it stays inside the string literal.
    ''' </summary>
    Private Sub FindTextLike(ByVal ParField As String)
        Dim StrFind As String = String.Empty
        Dim strWhere As String = String.Empty

        Dim Stringa1 As String = QuerySerch()

        Stringa1 += " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"

        If CmbJolly.Text <> "" Or CmbDxcc.Visible = True Or TextFind.Text = String.Empty Then
            ' WAZ (9) and ITU (11) are compared as numbers, so the value goes in unquoted, for
            ' example WHERE WAZ =14.
            If CmbFind.SelectedIndex = 9 Or CmbFind.SelectedIndex = 11 Then
                StrFind = " WHERE " & ParField & " =" & TextFind.Text
            ElseIf CmbFind.SelectedIndex = 7 Then
                ' The _All Countries entry means any QSO with a country, so it becomes a not-empty
                ' test.
                If TextFind.Text = "_All Countries" Then
                    StrFind = " WHERE " & ParField & " <>''"
                Else
                    StrFind = " WHERE " & ParField & " =" & CTsql(TextFind.Text) & ""
                End If
            Else
                StrFind = " WHERE " & ParField & " =" & CTsql(TextFind.Text) & ""
            End If
        Else
            If CmbFind.SelectedIndex = 0 Then
                ' Callsign matching: Simile gives a prefix match (IK2 becomes LIKE 'IK2%'),
                ' Contiene matches anywhere (LIKE '%IK2%'), and otherwise the callsign must be
                ' exact.
                If OptSimile.Checked Then
                    StrFind = " WHERE CALLSIGN LIKE '" & TextFind.Text.Replace("'", "''") + "%'"
                ElseIf OptContiene.Checked Then
                    StrFind = " WHERE CALLSIGN LIKE '%" & TextFind.Text.Replace("'", "''") & "%'"
                Else
                    StrFind = " WHERE CALLSIGN ='" & TextFind.Text.Replace("'", "''") & "'"
                End If
            Else
                ' COMMENT (3) is matched anywhere in the text; QTH, WPX, MANAGER and LOCATOR match
                ' by prefix.
                If CmbFind.SelectedIndex = 3 Then
                    StrFind = " WHERE " & ParField & " LIKE '%" & TextFind.Text.Replace("'", "''") & "%'"
                Else
                    StrFind = " WHERE " & ParField & " LIKE '" & TextFind.Text.Replace("'", "''") & "%'"
                End If
            End If
        End If
        Stringa1 += StrFind
        VaiInRicerca(Stringa1)
    End Sub

    ''' <summary>
    ''' Searches the ticked award fields with one OR-joined test per award. With text,
    ''' INSTR(field,'text') keeps QSOs whose field contains it anywhere; without text, field
    ''' &lt;&gt; '' keeps any QSO that has a reference. IOTA is stored in IOTA_REF. The trailing OR
    ''' is cut, and if no award is ticked the query still ends in WHERE and nothing runs.
    ''' </summary>
    Private Sub RicercaRef()
        Dim SqrSearch As String = QuerySerch()
        SqrSearch += " FROM mylog " & _
                    " LEFT JOIN eqsl ON eqsl.eid=mylog.id" & _
                    " WHERE "
        For I As Short = 0 To CheckedAward.Items.Count - 1
            If TextFind.Text <> String.Empty Then
                If CheckedAward.GetItemChecked(I) Then
                    If CheckedAward.Items(I) = "IOTA" Then
                        SqrSearch += "INSTR(IOTA_REF,'" & TextFind.Text.Replace("'", "''") & "') OR "
                    Else
                        SqrSearch += "INSTR(" & CheckedAward.Items(I) & ",'" & TextFind.Text.Replace("'", "''") & "') OR "
                    End If
                End If
            Else
                If CheckedAward.GetItemChecked(I) Then
                    If CheckedAward.Items(I) = "IOTA" Then
                        SqrSearch += "IOTA_REF <> '' OR "
                    Else
                        SqrSearch += "" & CheckedAward.Items(I) & " <>'' OR "
                    End If
                End If
            End If

        Next
        If SqrSearch.EndsWith("OR ") Then
            SqrSearch = SqrSearch.Substring(0, SqrSearch.Length - 3).Trim & ""
            VaiInRicerca(SqrSearch)
        End If
    End Sub

    ''' <summary>
    ''' Returns the ticked result columns and awards as an extra select list with a leading comma;
    ''' for example, WAC and QSLs ticked give ",WAC,QSLs". It returns an empty string when nothing
    ''' is ticked. Display names are then swapped for column names by plain text replacement.
    ''' </summary>
    Private Function AddMoreFields() As String
        Dim StrCamp As String = ""
        Dim I As Short = 0
        For I = 0 To CheckedLog.Items.Count - 1
            StrCamp &= IIf(CheckedLog.GetItemChecked(I), CheckedLog.Items(I) & ",", "")
        Next

        For I = 0 To CheckedAward.Items.Count - 1
            StrCamp &= IIf(CheckedAward.GetItemChecked(I), CheckedAward.Items(I) & ",", "")
        Next
        If StrCamp <> "" Then StrCamp = "," & StrCamp.Substring(0, StrCamp.Length - 1)
        StrCamp = StrCamp.Replace("IOTA", "IOTA_REF")
        StrCamp = StrCamp.Replace("STATE", "WAS")
        StrCamp = StrCamp.Replace("HRDLOG", "HRDNET")
        StrCamp = StrCamp.Replace("QRZLOG", "ENZOLOG")
        StrCamp = StrCamp.Replace("MY-WWL", "MYLOCATOR")

        Return StrCamp
    End Function

    ''' <summary>
    ''' Starts every search SELECT. codedxcc and id come first so that cells 0 and 1 hold them,
    ''' which MenuStatusDXCC and the id-based actions rely on. datautc is selected twice as data1
    ''' and data2 for separate date and time columns, DXCC is renamed COUNTRY, and SWL logs show
    ''' both callsign fields under their own headers.
    ''' </summary>
    Private Function QuerySerch() As String
        Dim sql As String = ""
        sql = "SELECT codedxcc,id,LogName,"
        If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
            sql += "CALLSIGN as [CALL HRD],"
            sql += "CALLSIGN2 AS [CALL InQSO],"
        Else
            sql += "CALLSIGN,"
        End If
        sql += "datautc as data1," &
                "datautc as data2," &
                "modo," &
                "banda," &
                "DXCC as COUNTRY"

        sql = sql + AddMoreFields()
        Return sql
    End Function


    ''' <summary>
    ''' Date-range search on the QSO date; the filter text comes from QueryDateFilter applied to the
    ''' two pickers.
    ''' </summary>
    Private Sub RicercaDate()
        LblInfo.Text = String.Empty
        Dim Strdate As String = QuerySerch()

        Strdate += " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"

        Strdate += " WHERE " & QueryDateFilter(MinDate.Value, MaxDate.Value)
        VaiInRicerca(Strdate)
    End Sub

    ''' <summary>
    ''' QSL sent/received date search over whole days: the lower bound moves to 00:00:00 and the
    ''' upper to 23:59:59. A MinDate picked at 14:30 therefore still includes QSL dates earlier that
    ''' day. ParQSL names the column, dateqsls or dateqslr.
    ''' </summary>
    Private Sub RicercadateQsl(ByVal ParQSL As String)

        Dim DataMin As Date = New Date(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 0)
        Dim DataMax As Date = New Date(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)

        Dim StrDate As String = QuerySerch()
        LblInfo.Text = String.Empty

        StrDate += " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
        StrDate += " WHERE " & ParQSL & " BETWEEN " & DTsql(DataMin) & " AND " & DTsql(DataMax)

        VaiInRicerca(StrDate)
    End Sub


    ''' <summary>
    ''' Hides every input, clears TextFind and CmbJolly, then shows only the input the chosen
    ''' criterion uses. CmbJolly is refilled per criterion with modes, bands, continents or zone
    ''' numbers. Criteria without a list fall to Case Else and use the free text box.
    ''' </summary>
    Private Sub CmbFind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFind.SelectedIndexChanged

        ' /////////////////////////////////////////////
        'nasconde tutti i controlli di tipo diverso
        ' /////////////////////////////////////////////
        LblInfo.Text = String.Empty
        LblMaxDate.Visible = False
        LblMinDate.Visible = False
        MaxDate.Visible = False
        MinDate.Visible = False

        TextFind.Visible = False
        TextFind.Text = ""
        CmbDxcc.Visible = False
        CmbJolly.Visible = False
        CmbProp.Visible = False
        CmbJolly.Items.Clear()

        OptSimile.Visible = False
        OptUguale.Visible = False
        OptContiene.Visible = False

        Select Case CmbFind.SelectedIndex
            Case 0

                OptSimile.Visible = True
                OptUguale.Visible = True
                OptContiene.Visible = True
                TextFind.Visible = True
                TextFind.Select()

            Case 1
                LblMaxDate.Visible = True
                LblMinDate.Visible = True
                MaxDate.Visible = True
                MinDate.Visible = True
                MinDate.Select()

            Case 5
                Dim StrV As String()
                StrV = [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                For Each StrI As String In StrV
                    CmbJolly.Items.Add(StrI)
                Next

                ' Modes defined for the current log are appended after the built-in ones.
                For Each StrI As String In VistaLogOM.CustomModes
                    CmbJolly.Items.Add(StrI)
                Next

                CmbJolly.SelectedIndex = 0
                CmbJolly.Visible = True
                CmbJolly.Select()

            Case 6
                Dim StrV As String()
                StrV = [Enum].GetNames(GetType(OMBand))
                For Each StrI As String In StrV
                    CmbJolly.Items.Add(StrI.Replace("_", ""))
                Next
                CmbJolly.SelectedIndex = 0
                CmbJolly.Visible = True
                CmbJolly.Select()

            Case 7
                CmbDxcc.Visible = True
                CmbJolly.Visible = False
                CmbDxcc.Select()

            Case 8

                CmbJolly.Items.Add("AF")
                CmbJolly.Items.Add("AN")
                CmbJolly.Items.Add("AS")
                CmbJolly.Items.Add("EU")
                CmbJolly.Items.Add("NA")
                CmbJolly.Items.Add("OC")
                CmbJolly.Items.Add("SA")
                CmbJolly.SelectedIndex = 0
                CmbJolly.Visible = True
                CmbJolly.Select()

            Case 9
                ' WAZ zones run from 1 to 40; ITU below uses 1 to 90.
                For I As Integer = 1 To 40
                    CmbJolly.Items.Add(I)
                Next
                CmbJolly.SelectedIndex = 0
                CmbJolly.Visible = True
                CmbJolly.Select()

            Case 11
                For I As Integer = 1 To 90
                    CmbJolly.Items.Add(I)
                Next
                CmbJolly.Visible = True
                CmbJolly.Select()

            Case 14
                CmbProp.Visible = True
                CmbProp.SelectedIndex = 0
                CmbProp.Select()

            ' The QSL-date criteria reuse the same two pickers as the QSO date.
            Case 15, 16
                LblMaxDate.Visible = True
                LblMinDate.Visible = True
                MaxDate.Visible = True
                MinDate.Visible = True
                MinDate.Select()

            Case Else
                TextFind.Visible = True
                TextFind.Select()

        End Select

    End Sub

    Private Sub BtnOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        AvviaRicerca()
    End Sub

    '************************
    'Avvia Ricerca
    '*************************
    Private Sub AvviaRicerca()
        ' Dispatches on CmbFind.SelectedIndex, using the order set in FormRicerche_Load.
        ' List-based criteria first copy the chosen entry into TextFind, so FindTextLike reads
        ' every value from one place.
        LblInfo.Text = String.Empty

        Select Case CmbFind.SelectedIndex
            Case 0
                FindTextLike("CALLSIGN")
            Case 1 ' data minima max
                RicercaDate()
            Case 2
                FindTextLike("QTH")
            Case 3
                FindTextLike("COMMENT")
            Case 4 'award ref
                RicercaRef()
            Case 5
                TextFind.Text = CmbJolly.Text
                FindTextLike("MODO")
            Case 6
                TextFind.Text = CmbJolly.Text
                FindTextLike("BANDA")
            Case 7
                TextFind.Text = CmbDxcc.Text
                FindTextLike("DXCC")
            Case 8
                TextFind.Text = CmbJolly.Text
                FindTextLike("WAC")
            Case 9
                TextFind.Text = CmbJolly.Text
                FindTextLike("WAZ")
            Case 10
                FindTextLike("WPX")
            Case 11
                TextFind.Text = CmbJolly.Text
                FindTextLike("ITU")
            Case 12
                FindTextLike("QSL_MANAGER")
            Case 13
                FindTextLike("LOCATOR")

            Case 14
                TextFind.Text = CmbProp.Text
                FindTextLike("PROP")
            Case 15
                RicercadateQsl("dateqsls") '15
            Case 16
                RicercadateQsl("dateqslr") '16
        End Select
    End Sub

    'menu context Modifica QSO
    Private Sub MenuModificaQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModificaQSO.Click
        ModificaQSO()
    End Sub

    ''' <summary>
    ''' Picks the context menu from the selection: MenuGridLog2 when several rows are selected,
    ''' MenuGridLog for one. With an empty grid no menu is attached, so a right-click shows nothing.
    ''' </summary>
    Private Sub GridFound_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridFound.MouseDown
        Try
            'gestione menu context destro
            If GridFound.Rows.Count = 0 Then
                GridFound.ContextMenuStrip = Nothing
                Exit Sub
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If GridFound.SelectedRows.Count > 1 Then
                    ' Mono's grid reduces the selection to the clicked row after this event:
                    ' the IDs selected now are selected again while the menu is open.
                    Dim IdMenu As New ArrayList
                    For Each r As DataGridViewRow In GridFound.SelectedRows
                        ' Ids are kept rather than row objects, and rows are matched again by cell
                        ' 1 when the selection is restored.
                        IdMenu.Add(CInt(r.Cells(1).Value))
                    Next
                    GridFound.ContextMenuStrip = MenuGridLog2
                    MenuGridLog2.Show(GridFound, New Point(e.X, e.Y))
                    ' BeginInvoke queues the restore on the UI thread, so it runs after the grid
                    ' has finished handling this mouse press.
                    BeginInvoke(New MethodInvoker(Sub()
                                                      For Each r As DataGridViewRow In GridFound.Rows
                                                          r.Selected = IdMenu.Contains(CInt(r.Cells(1).Value))
                                                      Next
                                                  End Sub))
                Else
                    GridFound.ContextMenuStrip = MenuGridLog
                    MenuGridLog.Show(GridFound, New Point(e.X, e.Y))
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' elimina qso selezionato nel log
    ''' </summary>
    Private Sub MenuEliminaQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEliminaQSO.Click
        ' Deletes the first selected row after confirmation. The id is read before the delete,
        ' while the cells still hold it, and the owner then receives it through Deleterecord.
        If MsgBox(BBL.GetResource("MsgDeleteQso"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Dim idqso As Integer
                idqso = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
                ' Through the bound row: under Mono, Rows.Remove on a bound grid drops another row and leaves the table.
                CType(GridFound.SelectedRows(0).DataBoundItem, DataRowView).Delete()
                RaiseEvent Deleterecord(idqso)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Marks the first selected QSO as QSL received (Y) in the database and sets the received date
    ''' from Now through DateQslRecModificate. It then updates the QSLr cell and notifies the owner
    ''' with the id and the letter.
    ''' </summary>
    Private Sub MenuQslRY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQslRY.Click
        Try
            Dim idq As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
            BBL.UpdateQslRx(idq, "Y")
            DateQslRecModificate(Now, True)

            GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("QSLr").Value = "Y"
            RaiseEvent RefreshLogAfterQslRx(idq, "Y")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the Y entry, with D as the status.
    ''' </summary>
    Private Sub MenuQslRD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQslRD.Click
        Try
            Dim idq As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
            BBL.UpdateQslRx(idq, "D")
            GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("QSLr").Value = "D"
            DateQslRecModificate(Now, True)
            RaiseEvent RefreshLogAfterQslRx(idq, "D")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetRToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetRToQslR.Click
        Try
            Dim idq As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
            BBL.UpdateQslRx(idq, "I")
            GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("QSLr").Value = "I"
            Dim DataSmall As Date = New Date(1900, 1, 1)
            DateQslRecModificate(DataSmall, False)
            RaiseEvent RefreshLogAfterQslRx(idq, "I")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid's rows through ClassExcel, choosing the routine by the document option;
    ''' nothing happens on an empty grid.
    ''' </summary>
    Private Sub BtnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcel.Click

        If GridFound.RowCount = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If BBL.OptDocuments = DOCUMENTI.MS Then
            ClassExcel.EsportaRicercheInExcel(Me.GridFound, 2)
        ElseIf BBL.OptDocuments = DOCUMENTI.OOP Then
            ClassExcel.EsportaRicercheInSCALC(Me.GridFound, 2)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clicking the label inverts each log's tick rather than ticking them all.
    ''' </summary>
    Private Sub LblLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblLogs.Click
        Try
            For IL As Integer = 0 To CheckLog.Items.Count - 1
                CheckLog.SetItemChecked(IL, Not CheckLog.GetItemChecked(IL))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes any open FormStatusDxcc, then opens a new one for the first selected row: cell 0
    ''' holds codedxcc from QuerySerch and the country cell becomes the title. Nothing opens when
    ''' the result has no country column.
    ''' </summary>
    Private Sub MenuStatusDXCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStatusDXCC.Click
        Try
            For Each F As Form In Application.OpenForms
                If F.Name = "FormStatusDxcc" Then F.Close()
            Next
        Catch ex As Exception
        End Try

        Try
            If GridFound.Columns("country") IsNot Nothing Then
                Dim s As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(0).Value
                Dim ss As String = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("country").Value
                Dim F As New FormStatusDxcc
                F.VarDxcc = s
                F.Text = ss

                F.Show()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the bulk-edit form without waiting for it. Each of its change events is wired to a
    ''' handler here that applies the new value to the rows selected in GridFound when the event
    ''' fires, not when the form was opened.
    ''' </summary>
    Private Sub MenuModQso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModQso.Click

        Dim Ffrm As New FormQsoChange
        AddHandler Ffrm.DateChange, AddressOf DateQsoModificate
        AddHandler Ffrm.CommentChange, AddressOf CommentiQsoModificati
        AddHandler Ffrm.BandChange, AddressOf BandeQsoModificate
        AddHandler Ffrm.ManChange, AddressOf ManagerModificati
        AddHandler Ffrm.modeChange, AddressOf ModiModificati
        AddHandler Ffrm.qslRChange, AddressOf QslRModificati
        AddHandler Ffrm.qslSChange, AddressOf QslSModificati
        AddHandler Ffrm.RSTrChange, AddressOf RSTrQsoModificati
        AddHandler Ffrm.RSTsChange, AddressOf RSTsQsoModificati
        AddHandler Ffrm.PropChange, AddressOf PropModificato
        AddHandler Ffrm.DateQslrChange, AddressOf DateQslRecModificate
        AddHandler Ffrm.DateQslsChange, AddressOf DateQslSentModificate
        AddHandler Ffrm.eQslSChange, AddressOf EqslSentModificate
        AddHandler Ffrm.loTwSChange, AddressOf LotwSentModificate
        AddHandler Ffrm.freqChange, AddressOf FrequenzeModificate
        AddHandler Ffrm.powerChange, AddressOf PotenzeModificate
        AddHandler Ffrm.MyWWLChange, AddressOf MyWWLModificati
        AddHandler Ffrm.OperatorChange, AddressOf OperatorModificati

        Ffrm.Show()
    End Sub

    ''' <summary>
    ''' Appends the id in cell 1 of each selected row to the caller's list; a failure stops the
    ''' collection but keeps the ids already added.
    ''' </summary>
    Private Sub GetMySelectedID(ByRef ParArray As ArrayList)
        Try
            Dim Id As Integer = 0
            For Each s As DataGridViewRow In GridFound.SelectedRows
                Id = s.Cells(1).Value
                ParArray.Add(Id)
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Bulk power edit, following the pattern the field handlers below share. It collects the
    ''' selected ids and runs one UPDATE per id, patching that id's grid row only when the update
    ''' succeeds. The cell write has its own Try because the column appears only if it was ticked as
    ''' a result field, and BBL.RicaricaLog then reloads the main log.
    ''' </summary>
    Private Sub PotenzeModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                ' The power value is quoted by hand, doubling single quotes, where most other
                ' handlers use CTsql.
                SQL = "UPDATE mylog SET pwr='" & Replace(arg, "'", "''") & "' WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("pwr").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' The sent-status edit goes through BBL.UpdateEqslLotwSentChange, with an empty string in the
    ''' slot of the status that is not being changed. The grid is not patched here; only the main
    ''' log is reloaded.
    ''' </summary>
    Private Sub EqslSentModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            Dim DataMin As Date = Date.MinValue

            For Each ID As Integer In ListOfId
                BBL.UpdateEqslLotwSentChange(ID, arg, "")
            Next
        Catch ex As Exception
        End Try

        BBL.RicaricaLog()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The counterpart for the other sent status: the new value goes in the third argument and the
    ''' second is left empty.
    ''' </summary>
    Private Sub LotwSentModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            Dim DataMin As Date = Date.MinValue

            For Each ID As Integer In ListOfId
                BBL.UpdateEqslLotwSentChange(ID, "", arg)
            Next
        Catch ex As Exception
        End Try

        BBL.RicaricaLog()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FrequenzeModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            ' Decimal commas become points before storing, so 14,074 is saved and shown as 14.074.
            Dim frq As String = arg.Replace(",", ".")
            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET freq='" & frq.Replace("'", "''") & "' WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("freq").Value = frq
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets the QSL-sent date of each selected QSO to arg with its time cut off, so a Now of 14:30
    ''' stores that day at 00:00. solo1900 is handed to UpdateDateQsl. The flag is re-seeded from
    ''' the parameter for each id, and the dateqsls cell is written only when the flag is False
    ''' after the call.
    ''' </summary>
    Private Sub DateQslSentModificate(ByVal arg As Date, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            Dim DataMax As Date = Date.MinValue
            Dim Solo1900OK As Boolean
            For Each ID As Integer In ListOfId
                DataMax = New Date(arg.Year, arg.Month, arg.Day)
                Solo1900OK = solo1900
                BBL.UpdateDateQsl(ID, True, DataMax, Solo1900OK)
                If Not Solo1900OK Then
                    For Each row As DataGridViewRow In GridFound.Rows
                        If row.Cells(1).Value = ID Then
                            Try
                                row.Cells("dateqsls").Value = arg
                            Catch ex As Exception

                            End Try
                            Exit For
                        End If
                    Next
                End If
            Next
            ' A status given in statoQSL is applied with ctrlData False, so QslSModificati does
            ' not call back into this method and the two cannot loop.
            If statoQSL <> "" Then QslSModificati(statoQSL, False)
        Catch ex As Exception
        End Try
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Received-date twin of DateQslSentModificate, with the same per-id flag handling. It writes
    ''' dateqslr and, for statoQSL, calls QslRModificati without date control.
    ''' </summary>
    Private Sub DateQslRecModificate(ByVal arg As Date, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            Dim DataMax As Date = Date.MinValue
            Dim Solo1900OK As Boolean
            For Each ID As Integer In ListOfId
                DataMax = New Date(arg.Year, arg.Month, arg.Day)
                Solo1900OK = solo1900
                BBL.UpdateDateQsl(ID, False, DataMax, Solo1900OK)
                If Not Solo1900OK Then
                    For Each row As DataGridViewRow In GridFound.Rows
                        If row.Cells(1).Value = ID Then
                            Try
                                row.Cells("dateqslr").Value = arg
                            Catch ex As Exception

                            End Try
                            Exit For
                        End If
                    Next
                End If
            Next
            ' ctrlData False here keeps QslRModificati from calling this method again.
            If statoQSL <> "" Then QslRModificati(statoQSL, False)
        Catch ex As Exception
        End Try
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub RSTrQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                ' CTsql builds the literal here, unlike the hand-quoted pwr and freq updates.
                SQL = "UPDATE mylog SET rstr=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("rstr").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same pattern for the sent report.
    ''' </summary>
    Private Sub RSTsQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET rsts=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("rsts").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Mode edit; the grid column is modo because QuerySerch selects it under that name.
    ''' </summary>
    Private Sub ModiModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET modo=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("modo").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' QSL manager edit; the grid column exists only when QSL_MANAGER was ticked as a result field.
    ''' </summary>
    Private Sub ManagerModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET qsl_manager=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("qsl_manager").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The MY-WWL result field maps to MYLOCATOR, so that is the column both updated and patched.
    ''' </summary>
    Private Sub MyWWLModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET MYLOCATOR=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("MYLOCATOR").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Operator edit, same pattern.
    ''' </summary>
    Private Sub OperatorModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET OPERATOR=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("OPERATOR").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Propagation edit, same pattern; PROP is the column name AddMoreFields selects.
    ''' </summary>
    Private Sub PropModificato(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET prop=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("prop").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub QslSModificati(ByVal arg As String, Optional ByVal ctrlData As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            Dim DataMin As Date
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET qsls=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("qsls").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
            ' Returning here skips the reload and cursor reset below; DateQslSentModificate, the
            ' caller that passes False, does both itself.
            If Not ctrlData Then Exit Sub
            DataMin = New Date(1900, 1, 1)
            If arg = "I" Or arg = "N" Then
                DateQslSentModificate(DataMin, False)
            Else
                DataMin = Date.Now
                DateQslSentModificate(DataMin, True)
            End If
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Received-side twin: it sets QSLr, and DateQslRecModificate handles the date under the same
    ''' I/N rule.
    ''' </summary>
    Private Sub QslRModificati(ByVal arg As String, Optional ByVal ctrlData As Boolean = True)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            Dim DataMin As Date
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET qslr=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("qslr").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
            If Not ctrlData Then Exit Sub
            DataMin = New Date(1900, 1, 1)
            If arg = "I" Or arg = "N" Then
                DateQslRecModificate(DataMin, False)
            Else
                DataMin = Date.Now
                DateQslRecModificate(DataMin, True)
            End If
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Comment edit, same pattern as the other single-field handlers.
    ''' </summary>
    Private Sub CommentiQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET COMMENT=" & CTsql(arg) & " WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("COMMENT").Value = arg
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        ' ricarica il log senza i filtri
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Band edit also empties freq, both in the same UPDATE and in the grid, so no QSO keeps a
    ''' frequency from its previous band.
    ''' </summary>
    Private Sub BandeQsoModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)

            For Each ID As Integer In ListOfId
                SQL = "UPDATE mylog SET banda=" & CTsql(arg) & ",freq='' WHERE ID = " & ID
                If BBL.ExecSqlOnDBLog(SQL) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For

                For Each row As DataGridViewRow In GridFound.Rows
                    If row.Cells(1).Value = ID Then
                        Try
                            row.Cells("banda").Value = arg
                            row.Cells("freq").Value = ""
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves each selected QSO to the day in arg while keeping its own start and end hour and
    ''' minute, with seconds set to 0: a QSO at 18:42:15 ends up at 18:42:00 on the new day. Each
    ''' QSO's times are read fresh from the database. The search is then run again so the rows show
    ''' the new dates, and rows may drop out of a date-filtered result.
    ''' </summary>
    Private Sub DateQsoModificate(ByVal arg As Date)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim SQL As String = String.Empty

            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            Dim MyQso As QSOLOG = Nothing

            For Each s As DataGridViewRow In GridFound.SelectedRows
                MyQso = Nothing
                MyQso = BBL.GetDataQSo(Val(s.Cells(1).Value), 0)
                Application.DoEvents()
                MyQso.DATAUTC_ON = New Date(arg.Year, arg.Month, arg.Day, MyQso.DATAUTC_ON.Hour, MyQso.DATAUTC_ON.Minute, 0)
                MyQso.DATAUTC_OFF = New Date(arg.Year, arg.Month, arg.Day, MyQso.DATAUTC_OFF.Hour, MyQso.DATAUTC_OFF.Minute, 0)

                SQL = "UPDATE mylog SET DATAUTC=" & DTsql(MyQso.DATAUTC_ON) & ","
                SQL += "DATAUTCOFF=" & DTsql(MyQso.DATAUTC_OFF)
                SQL = SQL & " WHERE ID = " & s.Cells(1).Value & ""
                BBL.ExecSqlOnDBLog(SQL)
            Next

        Catch ex As Exception

        End Try
        AvviaRicerca()
        BBL.RicaricaLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' After confirmation, looks up each selected QSO's callsign through ClassCallbook. When an
    ''' address comes back, it stores it as qth together with the name and locator, patching
    ''' whichever of those columns the grid shows. A marquee waiting form stays up during the loop,
    ''' and DoEvents keeps it animating.
    ''' </summary>
    Private Sub MenuQthSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQthSelection.Click
        If MsgBox(BBL.GetResource("String137") & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim FWait As New FormWaiting
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim SQL As String = String.Empty
                Dim MyQSO As QSOLOG = Nothing
                Dim IdQso As Integer = 0

                Dim ObjAward As New ClassAward
                Dim Sfrase1 As String = ""
                Dim ObjOm As ClassBBlogger.OM = Nothing

                FWait.PB1.Style = ProgressBarStyle.Marquee
                FWait.Show()
                For Each s As DataGridViewRow In GridFound.SelectedRows
                    Application.DoEvents()
                    IdQso = CInt(s.Cells(1).Value)
                    MyQSO = BBL.GetDataQSo(IdQso, 0)
                    ' These fields are cleared for each QSO, so values found for the previous
                    ' callsign are never written to this one.
                    ObjOm.LOCATOR = ""
                    ObjOm.NAMEOM = ""
                    ObjOm.ADDRESS = ""
                    ObjOm.CALLSIGN = MyQSO.CALLSIGN

                    ClassCallbook.GetAllInformationFromCallbook(ObjOm, MyQSO.CODEDXCC, False, False, False, False)

                    ' Without an address the QSO is left unchanged, even if a name or locator came
                    ' back.
                    If ObjOm.ADDRESS <> "" Then
                        Sfrase1 = "update mylog set "
                        Sfrase1 += "qth=" & CTsql(ObjOm.ADDRESS) & ","
                        Sfrase1 += "nameom=" & CTsql(ObjOm.NAMEOM) & ","
                        Sfrase1 += "locator=" & CTsql(ObjOm.LOCATOR)
                        Sfrase1 += " where id=" & IdQso
                        If BBL.ExecSqlOnDBLog(Sfrase1) = ClassBBlogger.SqlState.ExecSqlOK Then
                            Try
                                s.Cells("nameom").Value = ObjOm.NAMEOM
                            Catch ex As Exception

                            End Try
                            Try
                                s.Cells("qth").Value = ObjOm.ADDRESS
                            Catch ex As Exception

                            End Try
                            Try
                                s.Cells("locator").Value = ObjOm.LOCATOR
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
            FWait.Close()
            BBL.RicaricaLog()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, removes each selected QSO from the database and from the bound table,
    ''' then reloads the main log.
    ''' </summary>
    Private Sub MenuDelSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDelSelection.Click
        If MsgBox(BBL.GetResource("MsgDeleteQsos"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then


            Try
                Me.Cursor = Cursors.WaitCursor
                Dim SQL As String = String.Empty


                For Each s As DataGridViewRow In GridFound.SelectedRows
                    Application.DoEvents()
                    BBL.CancellaSingoloQso(Val(s.Cells(1).Value))
                    ' Through the bound row: under Mono, Rows.Remove on a bound grid drops another row and leaves the table.
                    CType(s.DataBoundItem, DataRowView).Delete()

                Next
            Catch ex As Exception

            End Try
            BBL.RicaricaLog()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Hands the selected ids to MenuExportAdif; with no selection nothing opens.
    ''' </summary>
    Private Sub BtnAdif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdif.Click
        If MsgBox("Export Qso in adif?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            If ListOfId.Count > 0 Then
                Dim F As New MenuExportAdif
                F.ListOfId = ListOfId
                F.Show()
            End If

        End If
    End Sub

    Private Sub SetQSLrNonRic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetQSLrNonRic.Click
        Try
            Dim idq As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells(1).Value
            BBL.UpdateQslRx(idq, "N")
            GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("QSLr").Value = "N"
            Dim DataSmall As Date = New Date(1900, 1, 1)
            DateQslRecModificate(DataSmall, False)
            RaiseEvent RefreshLogAfterQslRx(idq, "N")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Acts only on a single selected row with a non-zero id, read from the column named id. The
    ''' email form receives the full QSO from BBL.GetDataQSo and is shown modally.
    ''' </summary>
    Private Sub MenuInviaQslEmail_Click(sender As Object, e As EventArgs) Handles MenuInviaQslEmail.Click
        Try
            If GridFound.SelectedRows.Count > 1 Then Exit Sub
            Dim id As Integer = GridFound.Rows(GridFound.SelectedRows(0).Index).Cells("id").Value
            If id = 0 Then Exit Sub

            Dim f As New FormInviaQSLPerEmail
            f.datiQSO = BBL.GetDataQSo(id, 0)
            f.ShowDialog()

        Catch ex As Exception

        End Try
    End Sub

End Class
