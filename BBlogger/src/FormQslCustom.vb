' Builds printable custom QSL cards from the contacts waiting in the QSL buffer. On load it lists
' the logs, starts TimerBuffer to fill GridQsl with the rows of the checked logs, and shows a card
' template: either the .qslc file named in the ini file or an empty UCqslCustom. The user places
' named fields from ListControls on the template and can save it as XML or open it again. Printing
' counts the checked rows (QsoSelected), builds a ClassQSLcustom (mDoc) whose cards CreaQSLGeneric
' clones from qslTemplate and fills from the grid, shows the preview through Stampa, then
' UpdateQSLbuffer records the cards as sent.
Imports System.Drawing.Printing
Imports System.Xml

Public Class FormQslCustom
    ''' <summary>
    ''' Printer chosen in BtnPrinter_Click; it starts as a new PrinterSettings and is handed to mDoc
    ''' before each preview.
    ''' </summary>
    Private Stampante As PrinterSettings
    ''' <summary>
    ''' Number of grid rows whose Print cell (column 2) is checked, recomputed by TimerCounter_Tick;
    ''' Btnprint refuses to print while it is 0.
    ''' </summary>
    Private QsoSelected As Integer
    ''' <summary>
    ''' Copy of QsoSelected taken when printing starts; CreaQSLGeneric stops adding cards once
    ''' mDoc.Qsls holds this many.
    ''' </summary>
    Private QslCounter As Integer
    ''' <summary>
    ''' A new document is built for every print run; CreaQSLGeneric fills its Qsls list and
    ''' QslQsoIsValid searches it.
    ''' </summary>
    Protected mDoc As ClassQSLcustom
    ' The buffer rows listed: every kind for the custom card, one kind for each standard card (FormQsl).
    Protected Destinazione As ClassBBlogger.TipoOM = ClassBBlogger.TipoOM.CLUB_STATION
    ''' <summary>
    ''' WithEvents so qslTemplate_MouseMoving can show the pointer position; OpenTemplateOM and
    ''' ResetToDefault replace it with a new instance rather than clearing it.
    ''' </summary>
    Private WithEvents qslTemplate As UCqslCustom
#Region " lista proprietà oggetto "
    ''' <summary>
    ''' Holds one template XML element's attributes as read, mostly still as strings; CreaLabel,
    ''' CreaRichTextBox and CreaPictureBox convert them. ForeColor comes from Val, so a missing
    ''' attribute leaves 0.
    ''' </summary>
    Private Structure ObjProperty
        Dim LocationX As String
        Dim LocationY As String
        Dim Text As String
        Dim FontName As String
        Dim FontSize As String
        Dim FontStyle As String
        Dim ForeColor As Long
        Dim Name As String
        Dim ImageLocation As String
        Dim Type As String
        Dim SizeHeight As String
        Dim SizeWidth As String
    End Structure
#End Region
#Region "Variabili di tabella"
    ''' <summary>
    ''' Set to Nothing, handed to Bbl.GetDataForQSLbuffer and then bound as GridQsl's DataSource on
    ''' each buffer load.
    ''' </summary>
    Private BufferTable As DataTable
    ''' <summary>
    ''' Set by BtnQslRcv_Click and reset to False at the end of every buffer load, so the filter
    ''' covers a single load.
    ''' </summary>
    Private FilterQslrRcv As Boolean   'indica se deve filtrare solo le QSL ricevute
#End Region

    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form; FormQsl_FormClosing then stops both timers.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
#Region " load tabella "
    'Settaggi iniziali della griglia dei corrispondenti
    Private Sub SetGridStyle()
        Dim I As Integer
        Try
            With GridQsl
                For I = 0 To .ColumnCount - 1
                    .Columns(I).ReadOnly = True
                Next I
                ' Column 2 is read as a Boolean by TimerCounter_Tick, CreaQSLGeneric and
                ' UpdateQSLbuffer to decide which rows are printed.
                .Columns(2).ReadOnly = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = False
                .RowsDefaultCellStyle.Font = New Font(Bbl.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(Bbl.MyFont, FontStyle.Bold)
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .Columns(0).Visible = False ' nasconde l'id
                .Columns(2).HeaderText = "Print"
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                ' Swaps the bound qsls column for a Y/D drop-down; it runs after the read-only
                ' loop and sets its own ReadOnly, so it stays editable.
                ComboBureau("qsls")
                .Visible = True
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Replaces the text column named strColumnName with a combo column bound to the same data
    ''' property and offering Y or D; UpdateQSLbuffer later passes the chosen value to
    ''' Bbl.UpdateQslRSent. The new column is added last, so it moves to the end of the grid. If no
    ''' such column exists, Remove throws and the catch keeps the plain column.
    ''' </summary>
    Public Sub ComboBureau(ByVal strColumnName As String)
        Try
            Dim comboColumn As New DataGridViewComboBoxColumn
            With comboColumn
                .DataPropertyName = strColumnName  'Nome della colona
                .Name = strColumnName
                .HeaderText = "Mode"
                .DropDownWidth = 1  ' dimensione fisica della combo quando appare 
                .Width = 15    'dimensione fsica della combo
                .MaxDropDownItems = 2    '1 elemento visibile = 1 scrolled 
                .FlatStyle = FlatStyle.Flat
            End With
            With comboColumn  'riempie la combo
                .Items.Add("Y")  'print
                .Items.Add("D")  'non print
                .ReadOnly = False
            End With
            ' Remove by name must come before Add, because the new column uses the same Name.
            GridQsl.Columns.Remove(strColumnName)
            GridQsl.Columns.Add(comboColumn)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormQsl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops both timers so a pending tick does not reload or recount the grid after the form
        ' has begun closing.
        TimerCounter.Stop()
        TimerBuffer.Stop()
    End Sub


    ''' <summary>
    ''' Localises the captions, fills the log list and the field list, and loads the template. The
    ''' grid is not filled here: TimerBuffer ticks after Load returns and loads the buffer.
    ''' </summary>
    Private Sub FormQslBuffer_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        EscludiInvioQsl.Text = Bbl.GetResource("String170")
        BtnLoadBuffer.Text = Bbl.GetResource("String64")
        BtnSelAll.Text = Bbl.GetResource("String39")
        LblLog.Text = Bbl.GetResource("String173")
        Btnreset.Text = Bbl.GetResource("String176")
        BtnPrinter.Text = Bbl.GetResource("String177")
        BtnOpenTemplate.Text = Bbl.GetResource("String46")
        BtnSaveTemplate.Text = Bbl.GetResource("String180")
        Btnprint.Text = Bbl.GetResource("String50")
        LblEtwidth.Text = Bbl.GetResource("String52")
        LblEtHeight.Text = Bbl.GetResource("String183")
        BtnFind.Text = Bbl.GetResource("String154")
        BtnQslRcv.Text = Bbl.GetResource("String234")

        ' A new PrinterSettings refers to the system default printer until the user picks another
        ' one.
        Stampante = New PrinterSettings
        'carica nel controllo la listain memoria dei log
        Dim AllLog As Hashtable = Bbl.GetAllLogName()
        ' With no logs there is nothing to load, so the form closes before any timer or template
        ' is set up.
        If AllLog.Count = 0 Then
            'NON E' stato creato alcun log
            Me.Close()
            Exit Sub
        End If
        Dim logItem As Object
        For Each logItem In AllLog
            Dim logEntry As DictionaryEntry = CType(logItem, DictionaryEntry)
            ' The log open in the main view starts checked, so the first automatic load shows its
            ' rows.
            If logEntry.Value = VistaLogOM.LOGNAME Then
                CheckLog.Items.Add(logEntry.Value, True)
            Else
                CheckLog.Items.Add(logEntry.Value)
            End If
        Next
        AllLog = Nothing
        ' Starting the timer here defers the first buffer load until the form is shown.
        TimerBuffer.Start()
        'riempie la listbox
        ListControls.Items.Add("MYCALL")
        ListControls.Items.Add("MYNAME")
        ListControls.Items.Add("CALLSIGN")
        ' The SWL callsign field is offered only when the open log is an SWL log.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then ListControls.Items.Add("SWL CALLSIGN")
        ListControls.Items.Add("OPERATOR")
        ListControls.Items.Add("DD")
        ListControls.Items.Add("MM")
        ListControls.Items.Add("YY")
        ListControls.Items.Add("YYYY")
        ListControls.Items.Add("UTC")
        ListControls.Items.Add("MODE")
        ListControls.Items.Add("BAND")
        ListControls.Items.Add("MHZ")
        ListControls.Items.Add("RST")
        ListControls.Items.Add("MANAGER")
        ListControls.Items.Add("COMMENT")
        ListControls.Items.Add("PSE_TNX")
        ListControls.Items.Add("RIG")
        ListControls.Items.Add("ANTENNA")
        ListControls.Items.Add("FREE_TEXT")
        ListControls.Items.Add("PICT_LOGO")
        ListControls.Items.Add("PICT_SIGN")
        ListControls.Items.Add("DD_MM_YY__UTC")
        ListControls.Items.Add("DD_MM_YYYY__UTC")
        ListControls.Items.Add("MY_LOCATOR")
        ListControls.Items.Add("HIS_LOCATOR")
        ' Sorting puts the list in alphabetical order whatever the order of the Add calls above.
        ListControls.Sorted = True

        ' SaveTemplateOM writes this key, so the last saved template opens automatically; any
        ' other value, including an empty one, gives a blank template at the same position
        ' OpenTemplateOM uses.
        Dim TemplateFileDefault As String = LeggeFileIniBBLogger("MainConfiguration", "QslCustomDefault")
        If TemplateFileDefault.EndsWith(".qslc") Then
            OpenTemplateOM(TemplateFileDefault)
        Else
            qslTemplate = New UCqslCustom
            qslTemplate.Location = New Point(8, 11)
            SplitContainer1.Panel2.Controls.Add(qslTemplate)
        End If
        ToolStrip1.Visible = True
    End Sub

    ''' <summary>
    ''' Runs after the preview closes. If the user answers No nothing is written and the form stays
    ''' open; if Yes, every checked row is written back, the log is reloaded and the form closes. An
    ''' exception ends the loop, so rows handled before it stay updated.
    ''' </summary>
    Private Sub UpdateQSLbuffer()
        Try
            If MsgBox(Bbl.GetResource("MsgUpdateqslprinted"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cursor = Cursors.WaitCursor
                Dim SqlString As String = String.Empty
                Dim swl As String = String.Empty
                ' Keeps only today's date, so a run at 14:37 stores midnight of the same day as
                ' the date the card was sent.
                Dim todate As DateTime = New DateTime(Now.Year, Now.Month, Now.Day)
                For Row As Integer = 0 To GridQsl.RowCount - 1
                    swl = ""
                    ' Lets the window repaint between database writes on a long list.
                    Application.DoEvents()
                    If GridQsl.Rows(Row).Cells(2).Value = True Then 'sono quelle selezionate
                        ' Rows without an SWL call update the contact with the Y or D from the
                        ' qsls column and today's date. SWL rows are removed from the buffer and
                        ' recorded as an SWL confirmation instead. In an SWL log the swl column
                        ' holds the heard station's correspondent, so its rows are contacts too.
                        If GridQsl.Rows(Row).Cells("swl").Value = "" OrElse VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                            ' Here swl carries the Y or D chosen in the qsls combo, which is the
                            ' value written as the sent flag.
                            swl = GridQsl.Rows(Row).Cells("qsls").Value
                            Bbl.UpdateQslRSent(GridQsl.Rows(Row).Cells(0).Value, swl)
                            Bbl.UpdateDateQsl(GridQsl.Rows(Row).Cells(0).Value, True, todate, False)
                        Else
                            Bbl.DeleteSwlFromQslBuffer(GridQsl.Rows(Row).Cells(0).Value, GridQsl.Rows(Row).Cells("swl").Value)
                            ' Cells 3 and 4 are read by position, so this depends on the column
                            ' order of the buffer table returned by Bbl.GetDataForQSLbuffer.
                            Bbl.WriteCfmSWL(GridQsl.Rows(Row).Cells("swl").Value, GridQsl.Rows(Row).Cells(3).Value, GridQsl.Rows(Row).Cells(4).Value, GridQsl.Rows(Row).Cells("comment").Value, GridQsl.Rows(Row).Cells(0).Value)

                        End If
                    End If
                Next
                ' Reloads the log so the main view shows the new sent flags and dates.
                Bbl.RicaricaLog()
                Me.Close()
            End If
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub GridQsl_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridQsl.CellMouseUp
        ' EndEdit commits the checkbox so its Value already reflects the click when
        ' TimerCounter_Tick counts the rows.
        If TypeOf GridQsl.CurrentCell Is DataGridViewCheckBoxCell Then
            GridQsl.EndEdit()
            TimerCounter.Start()
        End If
    End Sub

    ''' <summary>
    ''' Toggle for BtnSelAll_Click: the first click checks every row, the next one clears them all,
    ''' whatever the rows' current state.
    ''' </summary>
    Dim allSelectd As Boolean
    Private Sub BtnSelAll_Click(sender As Object, e As EventArgs) Handles BtnSelAll.Click
        Try
            allSelectd = Not allSelectd
            Cursor = Cursors.WaitCursor
            For Each row As DataGridViewRow In GridQsl.Rows
                row.Cells(2).Value = allSelectd
            Next
            ' The count is refreshed through the timer, like after a manual click.
            TimerCounter.Start()
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' TimerBuffer is used as a one-shot deferred call: it stops at once, so each Start gives one
    ''' reload. The checked logs are joined with a trailing pipe, for example logs A and C give
    ''' "A|C|". If Bbl.ExchangeDataForQSLbuffer returns False the form closes.
    ''' </summary>
    Private Sub TimerBuffer_Tick(sender As Object, e As EventArgs) Handles TimerBuffer.Tick
        Try
            TimerBuffer.Stop()
            Cursor = Cursors.WaitCursor
            GridQsl.Columns.Clear()
            GridQsl.DataSource = Nothing
            Dim LogSelected As String = ""
            For A As Int16 = 0 To CheckLog.Items.Count - 1
                If CheckLog.GetItemChecked(A) = True Then
                    LogSelected &= CheckLog.Items(A) & "|"
                End If
            Next
            If Bbl.ExchangeDataForQSLbuffer(LogSelected, FilterQslrRcv) Then '***** aggiornamento dati per la qsl 
                ' The filter text is read before the combo is cleared and rebuilt below.
                Dim FilterCountryName As String = CmbFilterDxcc.Text
                BufferTable = Nothing
                Bbl.GetDataForQSLbuffer(LogSelected, FilterCountryName, Destinazione, BufferTable, FilterQslrRcv)
                GridQsl.DataSource = BufferTable
                CmbFilterDxcc.Items.Clear()
                CmbFilterDxcc.Items.Add("--FilterNone--")
                ' The country list is rebuilt from the rows just loaded, so after filtering on one
                ' country the combo offers only that country and the no-filter entry.
                For Each row As DataGridViewRow In GridQsl.Rows
                    If Not CmbFilterDxcc.Items.Contains(row.Cells("country").Value) Then
                        CmbFilterDxcc.Items.Add(row.Cells("country").Value)
                    End If
                Next
                If FilterCountryName <> "" Then
                    CmbFilterDxcc.SelectedItem = FilterCountryName
                Else
                    CmbFilterDxcc.SelectedIndex = 0
                End If

                ' Styling must follow the bind, because the grid's columns come from BufferTable.
                SetGridStyle()
                ' Recounts the checked rows of the new data.
                TimerCounter.Start()
            Else
                Me.Close()
            End If
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
        ' Reset on every path, failures included, so the received-only filter never carries over
        ' to the next load.
        FilterQslrRcv = False
    End Sub

    ''' <summary>
    ''' Walks the grid from the last row up and, for each checked row, clones the template and fills
    ''' each control whose Name matches a field, so cards are added in reverse grid order. Controls
    ''' with no Case here, such as FREE_TEXT and the pictures, keep the template's content.
    ''' Overridable so a derived form can build its cards differently.
    ''' </summary>
    Protected Overridable Sub CreaQSLGeneric()
        Try
            Cursor = Cursors.WaitCursor
            Dim sqString As String = String.Empty
            ' Counting down means the card order in mDoc is the reverse of the grid order.
            For Row As Integer = GridQsl.RowCount - 1 To 0 Step -1
                ' Keeps the window responsive while many cards are built.
                Application.DoEvents()
                If GridQsl.Rows(Row).Cells(2).Value = True Then
                    Dim Pqsl As New UCqslCustom
                    Call CloneQslCustom(Pqsl)
                    ' Control names come from ListControls through the template, so each Case
                    ' string must match those item texts exactly.
                    For Each Controllo As Control In Pqsl.PanelQsl.Controls
                        With Controllo
                            Select Case Controllo.Name
                                Case "MYCALL"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("mycall").Value & ""
                                Case "MYNAME"
                                    Controllo.Text = VistaLogOM.MYNAME & ""
                                Case "CALLSIGN"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("callsign").Value & ""
                                Case "SWL CALLSIGN"
                                    ' The swl column may not be in the buffer table; the inner
                                    ' catch then leaves the template text.
                                    Try
                                        Controllo.Text = GridQsl.Rows(Row).Cells("swl").Value & ""
                                    Catch ex As Exception
                                    End Try
                                Case "OPERATOR"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("operator").Value & ""
                                Case "DD"
                                    ' datautc is converted with CDate and formatted; the UTC case
                                    ' uses HH, a 24-hour format, so a contact at 19:05 prints
                                    ' "19:05".
                                    Controllo.Text = CDate(GridQsl.Rows(Row).Cells("datautc").Value).ToString("dd") & ""
                                Case "MM"
                                    Controllo.Text = CDate(GridQsl.Rows(Row).Cells("datautc").Value).ToString("MM") & ""
                                Case "YY"
                                    Controllo.Text = CDate(GridQsl.Rows(Row).Cells("datautc").Value).ToString("yy") & ""
                                Case "YYYY"
                                    Controllo.Text = CDate(GridQsl.Rows(Row).Cells("datautc").Value).ToString("yyyy") & ""
                                Case "UTC"
                                    Controllo.Text = CDate(GridQsl.Rows(Row).Cells("datautc").Value).ToString("HH:mm") & ""
                                Case "MODE"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("modo").Value & ""
                                Case "BAND"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("banda").Value & ""
                                Case "MHZ"
                                    Try
                                        ' MHZ is derived from band and mode only, for example band
                                        ' "80m" with mode "CW" gives "3.5".
                                        Controllo.Text = ToShortFrequency(GridQsl.Rows(Row).Cells("banda").Value, GridQsl.Rows(Row).Cells("modo").Value)
                                    Catch ex As Exception
                                    End Try
                                Case "RST"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("rst").Value & ""
                                Case "MANAGER"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("qsl_manager").Value & ""
                                Case "COMMENT"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("comment").Value & ""
                                Case "PSE_TNX"
                                    ' A qslr value of "N" prints a request for the other station's
                                    ' card; any other value prints thanks.
                                    If GridQsl.Rows(Row).Cells("qslr").Value = "N" Then
                                        Controllo.Text = "Pse QSL"
                                    Else
                                        Controllo.Text = "Tnx QSL"
                                    End If
                                Case "RIG"
                                    Controllo.Text = VistaLogOM.RADIO
                                Case "ANTENNA"
                                    Controllo.Text = VistaLogOM.ANTENNA
                                Case "MY_LOCATOR"
                                    Controllo.Text = VistaLogOM.LOCATOR
                                Case "HIS_LOCATOR"
                                    Controllo.Text = GridQsl.Rows(Row).Cells("locator").Value & ""
                            End Select
                        End With
                    Next
                    'aggiunge la pagina all'oggetto documento generico
                    mDoc.Qsls.Add(Pqsl)
                    Pqsl = Nothing
                End If
                ' Ends the walk as soon as enough cards exist, so rows above the last one needed
                ' are not visited.
                If mDoc.Qsls.Count = QslCounter Then
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps a band name to a fixed frequency string in MHz; only 80m depends on the mode. An
    ''' unknown band, or an empty one, returns an empty string.
    ''' </summary>
    Private Function ToShortFrequency(ParBand As String, ParMode As String) As String
        Dim Buffer As String = ""
        Try
            Select Case ParBand
                Case "2190m"
                    Buffer = "0.136"
                Case "630m"
                    Buffer = "0.472"
                Case "560m"
                    Buffer = "0.501"
                Case "160m"
                    Buffer = "1.8"
                Case "80m"
                    ' CW gives the lower value, any other mode the higher one, for example SSB
                    ' gives "3.6".
                    Buffer = IIf(ParMode = "CW", "3.5", "3.6")
                Case "60m"
                    Buffer = "5"
                Case "40m"
                    Buffer = "7"
                Case "30m"
                    Buffer = "10"
                Case "20m"
                    Buffer = "14"
                Case "17m"
                    Buffer = "18"
                Case "15m"
                    Buffer = "21"
                Case "12m"
                    Buffer = "24"
                Case "10m"
                    Buffer = "28"
                Case "6m"
                    Buffer = "50"
                Case "4m"
                    Buffer = "70"
                Case "2m"
                    Buffer = "144"
                Case "125cm"
                    Buffer = "222"
                Case "70cm"
                    Buffer = "432"
                Case "33cm"
                    Buffer = "902"
                Case "23cm"
                    Buffer = "1200"
                Case "13cm"
                    Buffer = "2400"
                Case "9cm"
                    Buffer = "3300"
                Case "6cm"
                    Buffer = "5800"
                Case "3cm"
                    Buffer = "10000"
                Case "12mm"
                    Buffer = "24000"
                Case "6mm"
                    Buffer = "47000"
                Case "4mm"
                    Buffer = "75500"
                Case "2mm"
                    Buffer = "142000"
                Case "1mm"
                    Buffer = "241000"
            End Select
        Catch ex As Exception
        End Try
        Return Buffer
    End Function
#Region " clona .....è strano od emozionante "
    ''' <summary>
    ''' Copies qslTemplate's Label, RichTextBox and PictureBox controls, matched by full type name,
    ''' into the panel of Pqsl; controls of other types are skipped. The caller ignores the return
    ''' value and uses the ByRef argument.
    ''' </summary>
    Private Function CloneQslCustom(ByRef Pqsl As UCqslCustom)
        If CheckImg.Checked Then
            ' The same Image object is assigned to each card, and the card is sized like the
            ' template only when the background is used.
            Pqsl.PanelQsl.BackgroundImage = qslTemplate.PanelQsl.BackgroundImage
            Pqsl.PanelQsl.BackgroundImageLayout = ImageLayout.Stretch
            Pqsl.Height = qslTemplate.Height
            Pqsl.Width = qslTemplate.Width
        Else
            Pqsl.PanelQsl.BackgroundImage = Nothing
        End If
        For Each oggget As Object In qslTemplate.PanelQsl.Controls()
            Select Case oggget.GetType.ToString
                Case "System.Windows.Forms.Label"
                    Dim ElementLabel As New Label
                    ' Properties are read through late binding on Object, so a control lacking one
                    ' of them would throw here.
                    ElementLabel.Font = oggget.Font
                    With ElementLabel
                        .ForeColor = oggget.ForeColor
                        .Location = oggget.Location
                        .Text = oggget.Text
                        .Name = oggget.Name
                    End With
                    Pqsl.PanelQsl.Controls.Add(ElementLabel)
                Case "System.Windows.Forms.RichTextBox"
                    Dim ElementRichTextBox As New RichTextBox
                    ElementRichTextBox.Font = oggget.Font
                    With ElementRichTextBox
                        .ForeColor = oggget.ForeColor
                        .Location = oggget.Location
                        .Text = oggget.Text
                        .Name = oggget.Name
                    End With
                    Pqsl.PanelQsl.Controls.Add(ElementRichTextBox)
                Case "System.Windows.Forms.PictureBox"
                    Dim ElementPictureBox As New PictureBox
                    With ElementPictureBox
                        ' The picture's Image object and its Size are taken from the template
                        ' control as they are.
                        .Image = oggget.image
                        .Name = oggget.Name
                        .Size = oggget.size
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .Location = oggget.Location
                    End With
                    Pqsl.PanelQsl.Controls.Add(ElementPictureBox)
            End Select
        Next
        Return Pqsl
    End Function
#End Region
    ''' <summary>
    ''' verifica se la qso sia quella listata nei dati della qsl che si è caricata e salvata
    ''' </summary>
    Protected Function QslQsoIsValid(ParRow() As String, Parcall As String) As Boolean
        ' Returns False when any card in mDoc.Qsls has a table row whose first four cells equal
        ' ParRow(0) to ParRow(3) and whose callsign label equals Parcall; otherwise True. The
        ' cards are reached through late binding, and any exception leaves the result as it stood
        ' when it occurred.
        Dim IsValid As Boolean = True
        Try
            Dim uc As Object = New UCqslHorOM
            For Each uc In mDoc.Qsls
                For Each row As DataGridViewRow In uc.TableQso.Rows
                    If row.Cells(0).Value.ToString = ParRow(0) And row.Cells(1).Value.ToString = ParRow(1) And row.Cells(2).Value.ToString = ParRow(2) And row.Cells(3).Value.ToString = ParRow(3) And Parcall = uc.LblQslYourcall.Text Then
                        IsValid = False 'La Qso caricata esiste già nella qsl salvata
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
        Return IsValid
    End Function
#Region "Escludi elementi da stampare"
    ''' <summary>
    ''' Each selected row gets the sent flag "I" in the database and is removed from the grid, so it
    ''' is not printed in this session.
    ''' </summary>
    Private Sub EscludiInvioQsl_Click(sender As Object, e As EventArgs) Handles EscludiInvioQsl.Click
        Dim IdQso As Integer
        Try
            IdQso = 0
            For Each row As DataGridViewRow In GridQsl.SelectedRows
                IdQso = CInt(row.Cells("IDqso").Value)
                Bbl.UpdateQslRSent(IdQso, "I")
                GridQsl.Rows.Remove(row)
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "QSL template"

    ''' <summary>
    ''' Writes the template as XML: a QSL root, a Size element in millimetres, one element per
    ''' control named after that control (XML-encoded, so "SWL CALLSIGN" keeps its space), and an
    ''' ImageBackground flag. OpenTemplateOM reads these same element and attribute names, so both
    ''' must change together.
    ''' </summary>
    Private Sub SaveTemplateOM()
        Try
            ' Templates live in a QslTemplate folder beside the executable, created on first save;
            ' BtnOpenTemplate_Click starts in the same folder.
            Dim QSLDefTemplate As String = Application.StartupPath & "\QslTemplate\"
            If Not IO.Directory.Exists(QSLDefTemplate) Then
                IO.Directory.CreateDirectory(QSLDefTemplate)
            End If
            Dim SaveFileDialog As New SaveFileDialog
            With SaveFileDialog
                .CreatePrompt = True
                .OverwritePrompt = True
                .FileName = "CustomQsl"
                .DefaultExt = "qslc"
                .Filter = "File Qsl Template (*.qslc)|*.qslc"
                .InitialDirectory = QSLDefTemplate
            End With
            If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Doc As New XmlDocument
                Dim XmlAttrib As XmlAttribute
                Dim XmlElem As XmlNode
                Dim xmldecl As XmlDeclaration
                xmldecl = Doc.CreateXmlDeclaration("1.0", Nothing, Nothing)
                Doc.AppendChild(xmldecl)
                Dim xmlqsl As XmlElement = Doc.CreateElement("QSL")
                Doc.AppendChild(xmlqsl)
                XmlElem = Doc.CreateElement("Size")
                XmlAttrib = Doc.CreateAttribute("Width")
                ' Width and Height are stored in millimetres as shown in the numeric boxes, not in
                ' template pixels.
                XmlAttrib.Value = NEtwidth.Value
                XmlElem.Attributes.Append(XmlAttrib)
                XmlAttrib = Doc.CreateAttribute("Height")
                XmlAttrib.Value = NEtHeight.Value
                XmlElem.Attributes.Append(XmlAttrib)
                xmlqsl.AppendChild(XmlElem)
                For Each Controllo As Object In qslTemplate.PanelQsl.Controls()
                    Select Case Controllo.GetType.ToString
                        Case "System.Windows.Forms.Label", "System.Windows.Forms.RichTextBox"
                            XmlElem = Doc.CreateElement(XmlConvert.EncodeName(Controllo.Name))
                            XmlAttrib = Doc.CreateAttribute("LocationX")
                            XmlAttrib.Value = Controllo.Location.X
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("LocationY")
                            XmlAttrib.Value = Controllo.Location.Y
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("Text")
                            XmlAttrib.Value = Controllo.Text
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("FontName")
                            XmlAttrib.Value = Controllo.Font.Name
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("FontSize")
                            XmlAttrib.Value = Controllo.Font.Size
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("FontStyle")
                            XmlAttrib.Value = Controllo.Font.Style
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("ForeColor")
                            ' ToArgb stores the colour as a signed integer, for example opaque
                            ' black as -16777216, which CreaLabel and CreaRichTextBox turn back
                            ' with Color.FromArgb.
                            XmlAttrib.Value = Controllo.ForeColor.toargb
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("SizeHeight")
                            XmlAttrib.Value = Controllo.Size.Height
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("SizeWidth")
                            XmlAttrib.Value = Controllo.Size.Width
                            XmlElem.Attributes.Append(XmlAttrib)
                            xmlqsl.AppendChild(XmlElem)
                        Case "System.Windows.Forms.PictureBox"
                            ' A temporary PictureBox is filled only to read its values and is
                            ' disposed once the element is written.
                            Dim pctBx As New PictureBox
                            pctBx.Name = Controllo.Name
                            pctBx.Location = Controllo.Location
                            pctBx.ImageLocation = Controllo.ImageLocation
                            pctBx.Size = Controllo.Size
                            XmlElem = Doc.CreateElement(pctBx.Name)
                            XmlAttrib = Doc.CreateAttribute("LocationX")
                            XmlAttrib.Value = pctBx.Location.X
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("LocationY")
                            XmlAttrib.Value = pctBx.Location.Y
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("SizeHeight")
                            XmlAttrib.Value = pctBx.Size.Height
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("SizeWidth")
                            XmlAttrib.Value = pctBx.Size.Width
                            XmlElem.Attributes.Append(XmlAttrib)
                            XmlAttrib = Doc.CreateAttribute("ImageLocation")
                            If pctBx.ImageLocation IsNot Nothing Then
                                XmlAttrib.Value = pctBx.ImageLocation
                            Else
                                ' "default" tells CreaPictureBox to show the built-in picture when
                                ' the template is opened.
                                XmlAttrib.Value = "default"
                            End If
                            XmlElem.Attributes.Append(XmlAttrib)
                            xmlqsl.AppendChild(XmlElem)
                            pctBx.Dispose()
                    End Select
                    ' Appending a node that is already a child of xmlqsl moves it to the end
                    ' instead of duplicating it.
                    xmlqsl.AppendChild(XmlElem)
                Next
                '----------------scrive background
                XmlElem = Doc.CreateElement("ImageBackground")
                XmlAttrib = Doc.CreateAttribute("LoadImage")
                ' Stored as "1" or "0", which CBool in OpenTemplateOM reads back as True or False.
                XmlAttrib.Value = IIf(CheckImg.Checked, "1", "0")
                XmlElem.Attributes.Append(XmlAttrib)
                xmlqsl.AppendChild(XmlElem)
                Doc.Save(SaveFileDialog.FileName)
                Doc = Nothing
                ' Makes this file the template FormQslBuffer_Load opens next time.
                ScriviFileIniBBlogger("MainConfiguration", "QslCustomDefault", SaveFileDialog.FileName)
                If CheckImg.Checked AndAlso qslTemplate.PanelQsl.BackgroundImage IsNot Nothing Then
                    ' Swapping the extension ties the image to the template; OpenTemplateOM looks
                    ' for the same .jpg name.
                    Dim fileNameBKG As String = SaveFileDialog.FileName.Replace(".qslc", ".jpg")
                    qslTemplate.PanelQsl.BackgroundImage.Save(fileNameBKG)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the current template with a new one and rebuilds it from the XML file. Each child
    ''' element is dispatched on its decoded name: field names become labels, FREE_TEXT a rich text
    ''' box, the two pictures picture boxes, Size sets the numeric boxes and ImageBackground the
    ''' background. Unknown names are ignored, and any exception stops the loading, keeping the
    ''' controls already added.
    ''' </summary>
    Private Sub OpenTemplateOM(ByVal FileQsl As String)
        Try
            SplitContainer1.Panel2.Controls.Clear()
            If qslTemplate IsNot Nothing Then qslTemplate = Nothing
            qslTemplate = New UCqslCustom
            qslTemplate.Location = New Point(8, 11)
            SplitContainer1.Panel2.Controls.Add(qslTemplate)
            Dim Doc As New XmlDocument
            Doc.Load(FileQsl)
            Dim root As XmlElement
            root = Doc.DocumentElement
            For Each xno As XmlNode In root.ChildNodes
                ' DecodeName reverses the EncodeName used when saving, so "SWL_x0020_CALLSIGN"
                ' becomes "SWL CALLSIGN".
                Dim Name As String = XmlConvert.DecodeName(xno.Name)
                Select Case Name
                    Case "MYCALL", "MYNAME", "CALLSIGN", "SWL CALLSIGN", "OPERATOR", "DD", "MM", "YY", "YYYY", "UTC", "MODE", "BAND", "RIG", "PSE_TNX", "ANTENNA", _
                         "COMMENT", "PW", "RST", "MHZ", "MANAGER", "DD_MM_YY__UTC", "DD_MM_YYYY__UTC", "HIS_LOCATOR", "MY_LOCATOR"
                        Dim Item As New ObjProperty
                        Item.Name = Name
                        For Each a As XmlAttribute In xno.Attributes
                            Select Case a.Name
                                Case "LocationX"
                                    Item.LocationX = a.Value
                                Case "LocationY"
                                    Item.LocationY = a.Value
                                Case "Text"
                                    Item.Text = a.Value
                                Case "FontName"
                                    Item.FontName = a.Value
                                Case "FontSize"
                                    Item.FontSize = a.Value
                                Case "FontStyle"
                                    Item.FontStyle = a.Value
                                Case "ForeColor"
                                    Item.ForeColor = Val(a.Value)
                            End Select
                        Next
                        ' Labels keep AutoSize, so their size attributes are not read.
                        CreaLabel(Item)
                    Case "FREE_TEXT"
                        Dim Item As New ObjProperty
                        Item.Name = xno.Name
                        For Each a As XmlAttribute In xno.Attributes
                            Select Case a.Name
                                Case "LocationX"
                                    Item.LocationX = a.Value
                                Case "LocationY"
                                    Item.LocationY = a.Value
                                Case "Text"
                                    Item.Text = a.Value
                                Case "FontName"
                                    Item.FontName = a.Value
                                Case "FontSize"
                                    Item.FontSize = a.Value
                                Case "FontStyle"
                                    Item.FontStyle = a.Value
                                Case "ForeColor"
                                    Item.ForeColor = Val(a.Value)
                                Case "SizeHeight"
                                    Item.SizeHeight = a.Value
                                Case "SizeWidth"
                                    Item.SizeWidth = a.Value
                            End Select
                        Next
                        CreaRichTextBox(Item)
                    Case "PICT_LOGO", "PICT_SIGN"
                        Dim Item As New ObjProperty
                        Item.Name = xno.Name
                        For Each Att As XmlAttribute In xno.Attributes
                            Select Case Att.Name
                                Case "LocationX"
                                    Item.LocationX = Att.Value
                                Case "LocationY"
                                    Item.LocationY = Att.Value
                                Case "ImageLocation"
                                    Item.ImageLocation = Att.Value
                                Case "SizeHeight"
                                    Item.SizeHeight = Att.Value
                                Case "SizeWidth"
                                    Item.SizeWidth = Att.Value
                            End Select
                        Next
                        CreaPictureBox(Item)
                    Case "Size"
                        For Each Att As XmlAttribute In xno.Attributes
                            Select Case Att.Name
                                Case "Width"
                                    ' Setting the numeric boxes raises their ValueChanged
                                    ' handlers, which resize the template in pixels.
                                    NEtwidth.Value = CDec(Att.Value)
                                Case "Height"
                                    NEtHeight.Value = CDec(Att.Value)
                            End Select
                        Next
                    Case "ImageBackground"
                        For Each Att As XmlAttribute In xno.Attributes
                            If Att.Name = "LoadImage" Then
                                ' The background is loaded only if the .jpg exists, but CheckImg
                                ' is checked either way; with a flag of 0 CheckImg keeps its
                                ' current state.
                                If CBool(Att.Value) = True Then
                                    If IO.File.Exists(FileQsl.Replace(".qslc", ".jpg")) Then
                                        Dim myImg As Image = Image.FromFile(FileQsl.Replace(".qslc", ".jpg"))
                                        qslTemplate.PanelQsl.BackgroundImage = myImg
                                        qslTemplate.PanelQsl.BackgroundImageLayout = ImageLayout.Stretch
                                    End If
                                    CheckImg.Checked = True
                                End If
                            End If
                        Next
                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds a transparent AutoSize label from the properties and hands it to the template. A
    ''' ForeColor of 0, which is what a missing attribute gives, is shown as opaque black. A failed
    ''' conversion, for example a missing position or font attribute, skips that control without a
    ''' message.
    ''' </summary>
    Private Sub CreaLabel(ParProperty As ObjProperty)
        Try
            Dim qslText As New Label
            With qslText
                .AutoSize = True
                .Name = ParProperty.Name
                .Text = ParProperty.Text
                .BackColor = Color.Transparent
                If ParProperty.ForeColor = 0 Then
                    .ForeColor = Color.FromArgb(-16777216)
                Else
                    .ForeColor = Color.FromArgb(ParProperty.ForeColor)
                End If
                .Location = New System.Drawing.Point(ParProperty.LocationX, ParProperty.LocationY)
                ' The size string is turned into a number and FontStyle is cast from the stored
                ' string, both in points.
                .Font = New System.Drawing.Font(ParProperty.FontName, ParProperty.FontSize, CType(ParProperty.FontStyle, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)
            End With
            qslTemplate.AddNewObject(qslText)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as CreaLabel for a borderless, scroll-free rich text box, which also restores its size.
    ''' </summary>
    Private Sub CreaRichTextBox(ParProperty As ObjProperty)
        Try
            Dim qslText As New RichTextBox
            With qslText
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .Name = ParProperty.Name
                .ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
                .Text = ParProperty.Text
                If ParProperty.ForeColor = 0 Then
                    .ForeColor = Color.FromArgb(-16777216)
                Else
                    .ForeColor = Color.FromArgb(ParProperty.ForeColor)
                End If
                .Location = New System.Drawing.Point(ParProperty.LocationX, ParProperty.LocationY)
                .Font = New System.Drawing.Font(ParProperty.FontName, ParProperty.FontSize, CType(ParProperty.FontStyle, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)
                ' The size is set only when both dimensions were in the file; otherwise the
                ' control keeps its default size.
                If ParProperty.SizeWidth IsNot Nothing And ParProperty.SizeHeight IsNot Nothing Then
                    .Size = New System.Drawing.Size(ParProperty.SizeWidth, ParProperty.SizeHeight)
                End If
            End With
            qslTemplate.AddNewObject(qslText)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a stretched picture box from position and size; the size attributes are required, so
    ''' a file without them makes the conversion throw and skips the picture.
    ''' </summary>
    Private Sub CreaPictureBox(ParProperty As ObjProperty)
        Try
            Dim qslPictureBox As New PictureBox
            With qslPictureBox
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .Name = ParProperty.Name
                .Location = New System.Drawing.Point(ParProperty.LocationX, ParProperty.LocationY)
                .Size = New System.Drawing.Size(ParProperty.SizeWidth, ParProperty.SizeHeight)
                ' A path other than "default" is loaded through ImageLocation; "default" shows the
                ' built-in round image, as ListControls_DoubleClick does for new pictures.
                If ParProperty.ImageLocation <> "default" Then
                    .ImageLocation = ParProperty.ImageLocation
                Else
                    .Image = BBL.LoadFlagCountry("bblogger_round")
                End If
                .SizeMode = PictureBoxSizeMode.StretchImage
            End With
            qslTemplate.AddNewObject(qslPictureBox)
        Catch ex As Exception
        End Try
    End Sub
#End Region
    Private Sub TimerCounter_Tick(sender As Object, e As EventArgs) Handles TimerCounter.Tick
        ' One-shot: stops at once and counts the rows whose Print cell is True, then writes the
        ' total into the label.
        TimerCounter.Stop()
        QsoSelected = 0
        For Row As Integer = 0 To GridQsl.Rows.Count - 1
            If GridQsl.Rows(Row).Cells(2).Value = True Then
                QsoSelected += 1
            End If
        Next
        LblQsoSelected.Text = Bbl.GetResource("MsgQsoselected") & " : " & QsoSelected
    End Sub

    Private Sub GridQsl_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridQsl.CellContentClick
        ' Commits the pending checkbox edit before the deferred recount.
        GridQsl.EndEdit()
        TimerCounter.Start()
    End Sub

#Region "Reset to default template"
    ''' <summary>
    ''' Gives a fresh, empty template of 140 by 90 mm. The new instance exists before the sizes are
    ''' set, so the ValueChanged handlers resize it.
    ''' </summary>
    Private Sub ResetToDefault()
        SplitContainer1.Panel2.Controls.Clear()
        If qslTemplate IsNot Nothing Then qslTemplate = Nothing
        qslTemplate = New UCqslCustom
        NEtHeight.Value = CDec(90)
        NEtwidth.Value = CDec(140)
        qslTemplate.Location = New Point(8, 11)
        SplitContainer1.Panel2.Controls.Add(qslTemplate)
    End Sub
#End Region
    'l'osservatore che cambia controllo agisce sulla variabile qslTemplate
    Private Sub NEtHeight_ValueChanged(sender As Object, e As EventArgs) Handles NEtHeight.ValueChanged
        If qslTemplate IsNot Nothing Then
            ' Millimetres become pixels at one pixel per hundredth of an inch, for example 90 /
            ' 0.254 = 354.3, stored as 354.
            qslTemplate.Height = Convert.ToDouble(NEtHeight.Value) / 0.254
        End If
    End Sub

    Private Sub NEtwidth_ValueChanged(sender As Object, e As EventArgs) Handles NEtwidth.ValueChanged
        If qslTemplate IsNot Nothing Then
            qslTemplate.Width = Convert.ToDouble(NEtwidth.Value) / 0.254
        End If
    End Sub

    Private Sub BtnSaveTemplate_Click(sender As Object, e As EventArgs) Handles BtnSaveTemplate.Click
        SaveTemplateOM()
    End Sub

    Private Sub BtnOpenTemplate_Click(sender As Object, e As EventArgs) Handles BtnOpenTemplate.Click
        ' Opening a template does not change the default stored in the ini file; only saving does.
        Dim OpenFileDialog As New OpenFileDialog
        Dim FileName As String = String.Empty
        With OpenFileDialog
            .InitialDirectory = Application.StartupPath & "\QslTemplate\"
            .Filter = "File CustomQsl Template (*.qslc)|*.qslc"
            If .ShowDialog(Me) = DialogResult.OK Then
                FileName = .FileName
                OpenTemplateOM(FileName)
            End If
        End With
    End Sub

    Private Sub BtnPrinter_Click(sender As Object, e As EventArgs) Handles BtnPrinter.Click
        Try
            Dim dlg As PrintDialog = New PrintDialog
            ' The dialog starts from the previous choice, and a cancel keeps Stampante unchanged.
            dlg.PrinterSettings = Stampante 'proprietà della mia dialog (indicare la stampante precedentemente impostata)
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Stampante = dlg.PrinterSettings 'indico la stampante scelta (classe generica della dialog) alla classe della mia dialog
            End If
            dlg.Dispose()
        Catch ex As Exception

        End Try

    End Sub
#Region "Stampa QSL"
    ''' <summary>
    ''' Prints only when at least one row is checked. It builds mDoc at the card size, fills it
    ''' through CreaQSLGeneric, sets zero margins and a custom paper size, shows the preview through
    ''' Stampa, disposes the document and offers to mark the rows as sent. The tab control is
    ''' disabled for the whole run.
    ''' </summary>
    Private Sub Btnprint_Click(sender As Object, e As EventArgs) Handles Btnprint.Click
        Dim Commento As String = String.Empty
        If QsoSelected = 0 Then
            MsgBox(Bbl.GetResource("MsgNoQsoselected"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        QslCounter = QsoSelected
        TabControl1.Enabled = False
        Cursor = Cursors.WaitCursor
        Dim dimensioni As ClassQSLcustom.Foglio
        dimensioni.larghezzaQsl = NEtwidth.Value
        dimensioni.altezzaQsl = NEtHeight.Value
        mDoc = New ClassQSLcustom(dimensioni, False)
        CreaQSLGeneric()
        Try
            If mDoc.Qsls.Count > 0 Then
                ' The answer to this message is not read, so the run always continues.
                MsgBox(Bbl.GetResource("MsgStampeqsl") & " : " & mDoc.Qsls.Count & " QSL", MsgBoxStyle.Question)
                mDoc.PrinterSettings = Stampante
                With mDoc.PrinterSettings.DefaultPageSettings
                    .Margins.Top = 0
                    .Margins.Bottom = 0
                    .Margins.Left = 0
                    .Margins.Right = 0
                    ' PaperSize takes hundredths of an inch, so a 140 by 90 mm card becomes 551 by
                    ' 354.
                    .PaperSize = New PaperSize("qsl", dimensioni.larghezzaQsl / 0.254, dimensioni.altezzaQsl / 0.254)
                End With
                Dim PrintPreview As New PrintPreviewDialog
                ' The card count is set on the document before it is attached to the preview.
                mDoc.numberOfQsl = CInt(mDoc.Qsls.Count)
                PrintPreview.Document = mDoc
                PrintPreview.WindowState = FormWindowState.Maximized
                PrintPreview.PrintPreviewControl.Zoom = 1
                ' The preview is modal, so the document is disposed and the buffer updated only
                ' after it closes.
                Stampa(PrintPreview)
                mDoc.Dispose()
                UpdateQSLbuffer()
            End If
        Catch ex As Exception
        End Try
        TabControl1.Enabled = True
        Cursor = Cursors.Default
    End Sub
#End Region
    ' Shows the cards; the standard cards' forms (FormQsl) then print them.
    Protected Overridable Sub Stampa(ByVal PrintPreview As PrintPreviewDialog)
        PrintPreview.ShowDialog()
    End Sub
    Private Sub Btnreset_Click(sender As Object, e As EventArgs) Handles Btnreset.Click
        ResetToDefault()
    End Sub

    Private Sub BtnFind_Click(sender As Object, e As EventArgs) Handles BtnFind.Click
        Try
            ' Sorts by callsign first, so the first prefix match found below is the alphabetically
            ' first one.
            GridQsl.Sort(GridQsl.Columns("callsign"), System.ComponentModel.ListSortDirection.Ascending)

            ' Input is upper-cased and matched as a prefix; an empty answer only sorts.
            Dim sInput As String = InputBox(Bbl.GetResource("String154"), "", "").ToUpper
            If sInput <> "" Then
                GridQsl.Select()
                For IndexRow As Integer = 0 To GridQsl.RowCount - 1
                    If GridQsl.Rows(IndexRow).Cells("callsign").Value.ToString.StartsWith(sInput) Then
                        GridQsl.Rows(IndexRow).Selected = True
                        ' Scrolls the grid so the found row is the first one shown.
                        GridQsl.FirstDisplayedCell = GridQsl.Item("callsign", IndexRow)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts in the folder of the last background image, or in My Pictures the first time. On OK
    ''' it loads the image, disposes the previous one and stores the path; on Cancel it removes the
    ''' background.
    ''' </summary>
    Private Sub BtnBackGround_Click(sender As Object, e As EventArgs) Handles BtnBackGround.Click

        Dim OpenFileDialog As New OpenFileDialog
        Dim FileName As String = String.Empty
        Dim PictureDir As String = ""
        PictureDir = LeggeFileIniBBLogger("MainConfiguration", "PathBckImageFile")
        If PictureDir = "" Then
            PictureDir = My.Computer.FileSystem.SpecialDirectories.MyPictures
        Else
            PictureDir = System.IO.Path.GetDirectoryName(PictureDir)
        End If
        OpenFileDialog.InitialDirectory = PictureDir
        If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
            FileName = OpenFileDialog.FileName
            Try
                Dim myImg As Image = Image.FromFile(FileName)
                Dim OldImage As Image = qslTemplate.PanelQsl.BackgroundImage
                qslTemplate.PanelQsl.BackgroundImage = myImg
                If OldImage IsNot Nothing Then OldImage.Dispose()
                qslTemplate.PanelQsl.BackgroundImageLayout = ImageLayout.Stretch
                ScriviFileIniBBlogger("MainConfiguration", "PathBckImageFile", OpenFileDialog.FileName)
            Catch ex As Exception
            End Try
        Else
            qslTemplate.PanelQsl.BackgroundImage = Nothing
        End If
        OpenFileDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Adds a template control named after the double-clicked field, so CreaQSLGeneric and
    ''' SaveTemplateOM can recognise it. Plain fields get a default-font label, FREE_TEXT a rich
    ''' text box, the pictures the built-in image, and the two combined date fields and the call and
    ''' name fields a bold Tahoma label. Nothing selected matches no branch.
    ''' </summary>
    Private Sub ListControls_DoubleClick(sender As Object, e As EventArgs) Handles ListControls.DoubleClick
        Dim Risposta As Object
        Risposta = ListControls.SelectedItem
        If Risposta = "DD" OrElse Risposta = "MM" OrElse Risposta = "ANTENNA" OrElse Risposta = "UTC" _
           OrElse Risposta = "YY" OrElse Risposta = "YYYY" OrElse Risposta = "MODE" OrElse Risposta = "BAND" _
           OrElse Risposta = "RIG" OrElse Risposta = "COMMENT" OrElse Risposta = "PSE_TNX" OrElse Risposta = "PW" _
           OrElse Risposta = "RST" OrElse Risposta = "MHZ" OrElse Risposta = "MY_LOCATOR" OrElse Risposta = "HIS_LOCATOR" Then
            Dim newlab As New Label
            With newlab
                .AutoSize = True
                .Name = ListControls.SelectedItem
                .Text = ListControls.SelectedItem
                .BackColor = Color.Transparent
                qslTemplate.AddNewObject(newlab)
            End With
        ElseIf Risposta = "FREE_TEXT" Then
            Dim nwRich As New RichTextBox
            With nwRich
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
                .Name = ListControls.SelectedItem
                .Text = ListControls.SelectedItem
                qslTemplate.AddNewObject(nwRich)
            End With
        ElseIf Risposta = "PICT_LOGO" OrElse Risposta = "PICT_SIGN" Then
            Dim pctBx As New PictureBox
            With pctBx
                .Name = ListControls.SelectedItem
                .Image = BBL.LoadFlagCountry("bblogger_round")
                .SizeMode = PictureBoxSizeMode.StretchImage
            End With
            qslTemplate.AddNewObject(pctBx)
        ElseIf Risposta = "DD_MM_YY__UTC" Then
            Dim NewLabel As New Label
            With NewLabel
                .Name = ListControls.SelectedItem
                .BackColor = Color.Transparent
                .AutoSize = True
                .Text = "DD - MM - YY     UTC"
                .Font = New Font("Tahoma", 10, FontStyle.Bold)
                qslTemplate.AddNewObject(NewLabel)
            End With
        ElseIf Risposta = "DD_MM_YYYY__UTC" Then
            Dim NewLabel As New Label
            With NewLabel
                .Name = ListControls.SelectedItem
                .BackColor = Color.Transparent
                .AutoSize = True
                .Text = "DD - MM - YYYY     UTC"
                .Font = New Font("Tahoma", 10, FontStyle.Bold)
                qslTemplate.AddNewObject(NewLabel)
            End With
        ElseIf Risposta = "CALLSIGN" OrElse Risposta = "MANAGER" OrElse Risposta = "MYCALL" OrElse Risposta = "MYNAME" OrElse Risposta = "OPERATOR" OrElse _
            Risposta = "SWL CALLSIGN" Then
            Dim NewLabel As New Label
            With NewLabel
                .Name = ListControls.SelectedItem
                .AutoSize = True
                .BackColor = Color.Transparent
                .Text = ListControls.SelectedItem
                .Font = New Font("Tahoma", 12, FontStyle.Bold)
                qslTemplate.AddNewObject(NewLabel)
            End With
        End If
    End Sub

    Private Sub BtnReverse_Click(sender As Object, e As EventArgs) Handles BtnReverse.Click
        ' The sizes are swapped through Integer, so fractional millimetres are rounded, for
        ' example 89.6 becomes 90.
        Dim heightAppo As Integer = CInt(NEtHeight.Value)
        Dim widthAppo As Integer = CInt(NEtwidth.Value)
        NEtHeight.Value = CDec(widthAppo)
        NEtwidth.Value = CDec(heightAppo)
        If qslTemplate IsNot Nothing Then
            ' Resizes with the same mm to pixel conversion the ValueChanged handlers use.
            qslTemplate.Height = Convert.ToDouble(NEtHeight.Value) / 0.254
            qslTemplate.Width = Convert.ToDouble(NEtwidth.Value) / 0.254
        End If
    End Sub

    Private Sub qslTemplate_MouseMoving(x As Short, y As Short) Handles qslTemplate.MouseMoving
        ' Pixels back to millimetres, for example x = 394 gives 100 mm.
        LblX.Text = "X = " & CInt(x * 0.254)
        LblY.Text = "Y = " & CInt(y * 0.254)
    End Sub

    Private Sub LblLog_Click(sender As Object, e As EventArgs) Handles LblLog.Click
        Try
            For inchk As Integer = 0 To CheckLog.Items.Count - 1
                ' Inverts each log's check mark rather than checking them all.
                CheckLog.SetItemChecked(inchk, Not CheckLog.GetItemChecked(inchk))
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnLoadBuffer_Click(sender As Object, e As EventArgs) Handles BtnLoadBuffer.Click
        ' Reloads the buffer through the timer, using the checked logs and the country filter
        ' currently shown.
        TimerBuffer.Start()
    End Sub

    Private Sub BtnQslRcv_Click(sender As Object, e As EventArgs) Handles BtnQslRcv.Click
        ' Applies the received-only filter to this one load; the tick handler clears it again.
        FilterQslrRcv = True
        TimerBuffer.Start()
    End Sub
End Class
