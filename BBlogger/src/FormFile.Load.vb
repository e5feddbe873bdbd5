' Sets up and drives the log file import, export and link form. On load it fills labels from
' resources and fills the combo lists for award fields, export and import formats and log names.
' It also restores paths, credentials and options from the ini file, writing defaults back when a
' value is missing. The form subscribes to BBL through adifmessage, so QSOs rejected during an
' ADIF import fill DgNotImported. Double-clicking one hands it to BBL and to an open FormQSO, and
' the AdifImported event then removes the row stored in RigaNotImported. OpzioniCalendari shows
' the date filters according to CheckDate and the current tab, and the ADIF import and the .mdb
' link both read those filters; LogToReload records that the displayed log must be reloaded.
Imports System.IO
Imports System.Xml
Imports BBMaps
Imports MimeKit
Imports System.ComponentModel

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    Private Sub FormFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The cancel button is shown only while ImportaFileADIF runs an import, and is hidden
        ' again when it finishes.
        BtnCancel.Visible = False
        OptAuto.Text = BBL.GetResource("String72")
        OptManual.Text = BBL.GetResource("String73")
        CheckDate.Text = BBL.GetResource("String74") + " >"
        LblMinDate.Text = BBL.GetResource("String87") + " >="
        LblMaxDate.Text = BBL.GetResource("String87") + " <="
        CheckAward.Text = BBL.GetResource("String77") + " >"
        CheckDate.Text = BBL.GetResource("String74")
        TabPage1.Text = BBL.GetResource("String71")
        TabPage2.Text = BBL.GetResource("String32")
        LblFile1.Text = BBL.GetResource("String38") + " >"
        LblFile2.Text = BBL.GetResource("String38") + " >"
        LblLogName.Text = BBL.GetResource("String89")
        CheckComment.Text = BBL.GetResource("String188")
        CheckQsls.Text = BBL.GetResource("String189")
        CheckQslr.Text = BBL.GetResource("String189").Replace("QSLs", "QSLr")

        ' AWARD
        CmbField.Items.Add("ATDA")
        CmbField.Items.Add("BCA")

        CmbField.Items.Add("C19D")
        CmbField.Items.Add("CANADAWARD")
        CmbField.Items.Add("CASHOTA")

        CmbField.Items.Add("CCA")
        CmbField.Items.Add("CCC")
        CmbField.Items.Add("CDM")
        CmbField.Items.Add("CISA")
        CmbField.Items.Add("CORA")
        CmbField.Items.Add("COTA_RUSSIA")

        CmbField.Items.Add("DAI")
        CmbField.Items.Add("DAS")
        CmbField.Items.Add("DAV")
        CmbField.Items.Add("DCE")
        CmbField.Items.Add("DCI")
        CmbField.Items.Add("DCS")
        CmbField.Items.Add("DDFM")
        CmbField.Items.Add("DIA")
        CmbField.Items.Add("DIE")
        CmbField.Items.Add("DIEI")
        CmbField.Items.Add("DFCF")
        CmbField.Items.Add("DIFM")
        CmbField.Items.Add("DIFO")
        CmbField.Items.Add("DIP")
        CmbField.Items.Add("DME")
        CmbField.Items.Add("DMI")
        CmbField.Items.Add("DPF")
        CmbField.Items.Add("DLI")
        CmbField.Items.Add("DOK")

        CmbField.Items.Add("EURA")
        CmbField.Items.Add("GCOTA")
        CmbField.Items.Add("GIA")

        CmbField.Items.Add("H26")
        CmbField.Items.Add("HOLYLAND")

        CmbField.Items.Add("IFFA")
        CmbField.Items.Add("IIA")
        CmbField.Items.Add("IOTA_REF")
        CmbField.Items.Add("IOCA")
        CmbField.Items.Add("IOSA")

        CmbField.Items.Add("JCC")
        CmbField.Items.Add("JCG")
        CmbField.Items.Add("JIA")

        CmbField.Items.Add("LIGHTHOUSES")
        CmbField.Items.Add("MIA")
        CmbField.Items.Add("RUSSIA")

        CmbField.Items.Add("PIP_PORTUGAL")
        CmbField.Items.Add("POLSKA")

        CmbField.Items.Add("RAAG")
        CmbField.Items.Add("RDA")
        CmbField.Items.Add("SCA")
        CmbField.Items.Add("SCOTIA")
        CmbField.Items.Add("SOTA")
        CmbField.Items.Add("SPIA")
        CmbField.Items.Add("SPPA")
        CmbField.Items.Add("ROMANIA")
        CmbField.Items.Add("RRA")
        CmbField.Items.Add("TPEA")
        CmbField.Items.Add("TRA")
        CmbField.Items.Add("URDA")
        CmbField.Items.Add("USA_CA")
        CmbField.Items.Add("USISL")

        CmbField.Items.Add("WABP")
        CmbField.Items.Add("WAB_SQ")
        CmbField.Items.Add("WABRA")
        CmbField.Items.Add("WAC")
        CmbField.Items.Add("WACE")
        CmbField.Items.Add("WAHUC")
        CmbField.Items.Add("WAIP")
        CmbField.Items.Add("WAJA")
        CmbField.Items.Add("WALA")
        CmbField.Items.Add("WANCA")
        CmbField.Items.Add("WASA")
        CmbField.Items.Add("WASL")
        CmbField.Items.Add("WAU")

        CmbField.Items.Add("WFF")

        CmbField.Items.Add("WLOTA")
        CmbField.Items.Add("WVA")

        CmbField.SelectedIndex = 0

        CmbEsport.Items.Add("ADIF Log Generic")
        CmbEsport.Items.Add("ADIF Confirm eQSL")
        CmbEsport.Items.Add("ADIF Request LoTW")
        CmbEsport.Items.Add("ADIF HrdLog.net")
        CmbEsport.Items.Add("ADIF QrzLog")
        CmbEsport.Items.Add("ADIF ClubLog")
        CmbEsport.SelectedIndex = 0

        CmbFileImport.Items.Add("ADIF Log Generic")
        CmbFileImport.Items.Add("ADIF Confirm eQSL")
        CmbFileImport.Items.Add("ADIF Report LoTW")
        CmbFileImport.Items.Add("TXT  Credit D.A.I.")
        CmbFileImport.Items.Add("TXT  Credit D.C.I.")
        CmbFileImport.Items.Add("ADIF eQSL Cards Image")
        CmbFileImport.Items.Add("File Report WWFF")
        CmbFileImport.Items.Add("File Report WCA")
        CmbFileImport.Items.Add("ADIF LoTW Granted")
        CmbFileImport.SelectedIndex = 0


        ' Without any log there is nothing to import into or export from, so the form closes at
        ' once and none of the later settings are loaded. Hashtable enumeration order is not
        ' defined, so the log names are not added in any set order.
        Dim alllog As Hashtable = BBL.GetAllLogName
        If alllog.Count() = 0 Then
            Me.Close()
            Exit Sub
        End If
        For Each istanza As Object In alllog
            Dim di As DictionaryEntry
            di = CType(istanza, DictionaryEntry)

            CmbLogName.Items.Add(di.Value)
        Next

        ' Preselects the log that is currently displayed; the user may pick another, which is then
        ' held in nVista.
        CmbLogName.Text = VistaLogOM.LOGNAME
        TextEqslComment.Text = LeggeFileIniBBLogger("MainConfiguration", "EqslMessage")
        alllog = Nothing

        ' Assigning BBL to the WithEvents field adifmessage is what connects LoadGridNotImport and
        ' LoadGridImported to BBL's AdifNotImported and AdifImported events. Before this line no
        ' grid rows can arrive.
        adifmessage = BBL
        TextPathImport.Text = LeggeFileIniBBLogger("MainConfiguration", "LastFilePath")
        TextPathExport.Text = LeggeFileIniBBLogger("MainConfiguration", "LastFileExportPath")
        ' With no saved export folder, the FilesAdif folder under the application's startup path
        ' is offered.
        If TextPathExport.Text = "" Then
            TextPathExport.Text = Application.StartupPath + "\FilesAdif\"
        End If
        TextLinkDM780.Text = LeggeFileIniBBLogger("MainConfiguration", "DM780Path")

        Dim UsrQrz As String = LeggeFileIniBBLogger("QRZ.COM", "UserQRZ")
        Dim PwQrz As String = LeggeFileIniBBLogger("QRZ.COM", "PasswordQRZ")

        ' WWFF_access is stored as user and password joined by '@', so "X@Y" splits into "X" and
        ' "Y". A value without '@' gives one element and is ignored below.
        Dim wwff() As String = LeggeFileIniBBLogger("WWFF", "WWFF_access").Split("@"c)
        Dim delay As String = LeggeFileIniBBLogger("MainConfiguration", "eQslDelay")
        ' A missing eQslDelay is written back as 15 so later reads find a value. Val takes the
        ' leading number of a saved string, so "20" gives 20 and a non-numeric value gives 0.
        If delay = "" Then
            ScriviFileIniBBlogger("MainConfiguration", "eQslDelay", "15")
            DelayeQsl.Value = 15
        Else
            DelayeQsl.Value = Val(delay)
        End If
        If wwff.Length > 1 Then
            ' The WWFF credentials are filled in only when the stored user matches the operator's
            ' own call, compared case-insensitively. Otherwise both boxes stay empty.
            If VistaLogOM.MYCALL.ToLower = wwff(0).ToLower Then
                TextUsrWFF.Text = wwff(0)
                TextPswWff.Text = wwff(1)
            End If
        End If
        TextPwQrz.Text = PwQrz
        TextUsrQrz.Text = UsrQrz

        CmbFiltroLotw.Items.Add("QSO NOT SENT")
        CmbFiltroLotw.Items.Add("ALL QSOs")
        CmbFiltroLotw.SelectedIndex = 0

        ' Award field filtering does not apply to expedition logs, so that selector and its check
        ' box are hidden.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.EXPEDITIONER Then
            CmbField.Visible = False
            CheckAward.Visible = False
        End If

        ' The grid columns must exist before any rejected QSO is added by LoadGridNotImport.
        ' OpzioniCalendari then sets the initial visibility of the date controls from CheckDate.
        SetGridStyle()
        OpzioniCalendari()

        LinkToWWF = LeggeFileIniBBLogger("WWFF", "LinkToWWFF")
        ' An empty LinkToWWFF setting is replaced by the default search address and saved, so
        ' later reads find it.
        If LinkToWWF = "" Then
            LinkToWWF = "https://wwff.co/logsearch/"
            ScriviFileIniBBlogger("WWFF", "LinkToWWFF", "https://wwff.co/logsearch/")
        End If
    End Sub
    ''' <summary>
    ''' Builds the eight read-only columns of DgNotImported. LoadGridNotImport fills cells by
    ''' position and DgNotImported_DoubleClick reads them by position, so the column order here is
    ''' shared by both. Clearing first lets the method run again without duplicating columns.
    ''' </summary>
    Private Sub SetGridStyle()
        With DgNotImported
            .Columns.Clear()
            .Columns.Add("callsign", "CALL")
            .Columns.Add("dataqso", "QSO DATE")
            .Columns.Add("banda", "BAND")
            .Columns.Add("banda", "FREQ")
            .Columns.Add("modo", "MODE")
            .Columns.Add("commenti", "COMMENT")
            .Columns.Add("qslr", "QslR")
            .Columns.Add("qsls", "QslS")

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .AllowUserToResizeColumns = True
            .RowHeadersVisible = False
            .Font = New Font("Courier New", 8, FontStyle.Regular)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 8, FontStyle.Italic)
            .MultiSelect = False
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .Dock = DockStyle.Fill
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

        End With
    End Sub

    ''' <summary>
    ''' Runs once for each QSO that BBL reports as not imported during an ADIF import, adding it as
    ''' one grid row.
    ''' </summary>
    Private Sub LoadGridNotImport(ByVal parqso As ClassBBlogger.QSOLOG) Handles adifmessage.AdifNotImported

        Try
            ' Positions in celle must match the grid column order. Any exception silently drops the
            ' QSO from the list.
            Dim celle() As String = {"", "", "", "", "", "", "", "", ""}
            celle(0) = parqso.CALLSIGN
            celle(1) = parqso.DATAUTC_ON
            celle(2) = parqso.BANDA
            ' The FREQ column shows a frequency computed by BBL from band and mode, not a
            ' frequency read from the QSO.
            celle(3) = BBL.BandToFrequency(parqso.BANDA, parqso.MODO)
            celle(4) = parqso.MODO
            celle(5) = parqso.COMMENT
            celle(6) = parqso.QSLr
            celle(7) = parqso.QSLs

            DgNotImported.Rows.Add(celle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called when BBL reports a QSO as imported. It removes the row whose index
    ''' DgNotImported_DoubleClick last stored, so a row disappears once the QSO handed over from it
    ''' has been saved. An invalid index is ignored.
    ''' </summary>
    Public Sub LoadGridImported(ByVal parqso As ClassBBlogger.QSOLOG) Handles adifmessage.AdifImported

        Try
            DgNotImported.Rows.RemoveAt(RigaNotImported)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Turns the selected rejected QSO back into a QSOLOG, using the same cell positions that
    ''' SetGridStyle and LoadGridNotImport set up, and passes it to BBL.InviaSpotQso for entry.
    ''' </summary>
    Private Sub DgNotImported_DoubleClick(sender As Object, e As EventArgs) Handles DgNotImported.DoubleClick
        Try
            If DgNotImported.RowCount = 0 Then Exit Sub
            ' If no open form is named FormQSO, the stored index stays 0, so a later AdifImported
            ' event removes the first row.
            RigaNotImported = 0

            Dim qso As New ClassBBlogger.QSOLOG
            BBL.ClearQSO(qso, nVista)
            qso.CALLSIGN = DgNotImported.SelectedRows.Item(0).Cells(0).Value
            qso.COMMENT = DgNotImported.SelectedRows.Item(0).Cells(5).Value
            qso.BANDA = DgNotImported.SelectedRows.Item(0).Cells(2).Value
            qso.FREQ = DgNotImported.SelectedRows.Item(0).Cells(3).Value
            qso.MODO = DgNotImported.SelectedRows.Item(0).Cells(4).Value
            ' The QSO forms' WriteCallToQso take the contact date and time from DateQSLr.
            qso.DateQSLr = DgNotImported.SelectedRows.Item(0).Cells(1).Value
            BBL.InviaSpotQso(qso, True, True)

            Dim istanza As Object
            ' The loop uses late binding on Object to reach the CmbQslR and CmbQslS combos of the
            ' open FormQSO, copying the QSL received and sent flags that InviaSpotQso does not
            ' carry.
            For Each istanza In Application.OpenForms
                If istanza.Name = "FormQSO" Then
                    istanza.CmbQslR.text = DgNotImported.SelectedRows.Item(0).Cells(6).Value
                    istanza.CmbQslS.text = DgNotImported.SelectedRows.Item(0).Cells(7).Value
                    RigaNotImported = DgNotImported.SelectedRows.Item(0).Index
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens FormOM for the selected log's call, showing tab 2 or 3 when asked; any other value
    ''' leaves the default tab. The form is modal and is disposed explicitly, because ShowDialog
    ''' does not dispose it on close.
    ''' </summary>
    Private Sub OpenUser(ByVal SelTab As Integer)

        Dim Formuser As New FormOM
        Formuser.OMuser.MYCALL = nVista.MYCALL
        Select Case SelTab
            Case 2
                Formuser.TabControl1.SelectedTab = Formuser.TabPage2
            Case 3
                Formuser.TabControl1.SelectedTab = Formuser.TabPage3
        End Select
        Formuser.ShowDialog()
        Formuser.Dispose()

    End Sub

    ''' <summary>
    ''' Advances a shared progress counter by one per tick until it reaches 100, then stops changing
    ''' it. The same value goes to the progress bar of each download whose flag (lotw, eqsl, wwff)
    ''' is set.
    ''' </summary>
    Private Sub TimerNet_Tick(sender As Object, e As EventArgs) Handles TimerNet.Tick
        Try
            If countTime = 100 Then Exit Sub
            countTime += 1
            If lotw Then PBarDownLotw.Value = countTime
            If eqsl Then PBarDowneQsl.Value = countTime
            If wwff Then PBarDownWff.Value = countTime

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the date range controls only while CheckDate is ticked. On tab index 2 only the lower
    ''' date is offered, with no times. On other tabs both dates and both times are shown, and
    ''' ImportaFileADIF uses all four.
    ''' </summary>
    Private Sub OpzioniCalendari()
        Dim Integro As Boolean = CheckDate.Checked
        If Integro = True Then

            If TabControl1.SelectedIndex = 2 Then
                LblMinDate.Visible = True
                MinDate.Visible = True
                LblMaxDate.Visible = False
                MaxDate.Visible = False
                TimeMax.Visible = False
                TimeMin.Visible = False
            Else
                LblMaxDate.Visible = True
                LblMinDate.Visible = True
                MaxDate.Visible = True
                MinDate.Visible = True
                TimeMax.Visible = True
                TimeMin.Visible = True
            End If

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
    ''' <summary>
    ''' Links an .mdb database chosen in TextLinkDM780 and imports its QSOs into the selected log.
    ''' The path is saved before the confirmation, even when it is empty or the user answers No.
    ''' </summary>
    Private Sub BtnOKlinker_Click(sender As Object, e As EventArgs) Handles BtnOKlinker.Click
        Dim ris As MsgBoxResult
        Dim contqso As Integer
        Dim where As String
        ScriviFileIniBBlogger("MainConfiguration", "DM780Path", TextLinkDM780.Text.Trim)
        If TextLinkDM780.Text.Trim <> "" Then
            ris = MsgBox(BBL.GetResource("String12") & vbCrLf & TextLinkDM780.Text.Trim, MsgBoxStyle.YesNo)
            If ris = MsgBoxResult.Yes Then

                where = ""
                ' Only the calendar dates count here, and the time pickers are ignored. Days D1 to
                ' D2 become D1 00:00:00 to D2 23:59:59, so both end days are fully included, and
                ' DTsql formats each bound for the SQL clause.
                If CheckDate.Checked = True Then
                    Dim Date_inf As DateTime = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 00, 00, 00)
                    Dim Date_sup As DateTime = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)
                    where = " where starttime BETWEEN " & DTsql(Date_inf) & " AND " & DTsql(Date_sup) & ""
                End If
                contqso = 0
                ' The table name reported by GetDB_HRD decides which reader matches the database
                ' layout. Any other name stops the import before anything is read.
                Dim stringa As String = BBL.GetDB_HRD
                If stringa = "TBL_LOGBOOK" Then
                    contqso = BBL.ReadFromDM780_OLD(where, nVista)
                ElseIf stringa = "TABLE_HRD_CONTACTS_V01" Then
                    contqso = BBL.ReadFromDM780_NEW(where, nVista)
                Else
                    MsgBox("DataBase HRD not valid", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                Dim finestring As String = BBL.GetResource("StringQsoimportati") + " : " & contqso & Space(1) + "QSOs"
                ' A reload is needed only if QSOs went into the log that is currently displayed.
                If VistaLogOM.LOGNAME = nVista.LOGNAME And contqso > 0 Then
                    LogToReload = True
                End If
                MsgBox(finestring, MsgBoxStyle.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks the .mdb file. If the user cancels, res stays empty and the old path is kept.
    ''' </summary>
    Private Sub BtnLinkDM780_Click(sender As Object, e As EventArgs) Handles BtnLinkDM780.Click
        Dim dialog As New OpenFileDialog
        Dim res As String = String.Empty

        If TextLinkDM780.Text = "" Then
            dialog.InitialDirectory = "C:\Documents and Settings\Administrator\"
        Else
            Try
                ' Dir returns only the file name when the file exists, so removing it leaves the
                ' folder. If the file is gone, Dir returns an empty string, Replace throws, and
                ' the catch falls back to the default folder.
                dialog.InitialDirectory = TextLinkDM780.Text.Replace(Dir(TextLinkDM780.Text, FileAttribute.Normal), "")
            Catch ex As Exception
                dialog.InitialDirectory = "C:\Documents and Settings\Administrator\"
            End Try
        End If
        dialog.Filter = "File DM780 (*.mdb)|*.mdb"
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            res = dialog.FileName
        End If
        If res <> "" Then
            TextLinkDM780.Text = res
        End If

    End Sub

    ''' <summary>
    ''' Saves the QRZ user and password and asks ClassWeb for a session key, storing the key and its
    ''' UTC time. When no network is available, nothing is saved and no message is shown.
    ''' </summary>
    Private Sub BtnSaveQrz_Click(sender As Object, e As EventArgs) Handles BtnSaveQrz.Click

        Try
            If My.Computer.Network.IsAvailable Then
                If TextUsrQrz.Text = "" Or TextPwQrz.Text = "" Then
                    MsgBox("Insert QRZ username + QRZ password", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ScriviFileIniBBlogger("QRZ.COM", "UserQRZ", TextUsrQrz.Text)
                ScriviFileIniBBlogger("QRZ.COM", "PasswordQRZ", TextPwQrz.Text)

                Dim old_link As String = LeggeFileIniBBLogger("QRZ.COM", "LinkToQRZ")
                ' An old or empty LinkToQRZ value is replaced with the newer endpoint before the
                ' key is requested; any other custom value is left unchanged.
                If old_link = "https://www.qrz.com/xml?s=" Or old_link = "" Then
                    ScriviFileIniBBlogger("QRZ.COM", "LinkToQRZ", "https://xmldata.qrz.com/xml/")
                End If


                Dim stringakey As String = ClassWeb.GetKeyQRZCOM()
                If stringakey <> "" Then
                    ScriviFileIniBBlogger("QRZ.COM", "KeyQRZ", stringakey)
                    ScriviFileIniBBlogger("QRZ.COM", "TimeKeyQRZ", Now.ToUniversalTime)
                    MsgBox(BBL.GetResource("StringSuccesso") + " Key = " + stringakey, MsgBoxStyle.Information)

                Else
                    MsgBox(BBL.GetResource("String235"), MsgBoxStyle.Critical)
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' This only sets BBL.interrompi; the import stops only when BBL checks that flag.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        BBL.interrompi = True
    End Sub

    Private Sub BtnPathTqsl_Click(sender As Object, e As EventArgs) Handles BtnPathTqsl.Click
        CercaTqslExe()
    End Sub

    ''' <summary>
    ''' Lets the user locate the TQSL executable and saves it as TQSLPath. It returns False when the
    ''' dialog is cancelled, leaving the setting untouched, and True otherwise.
    ''' </summary>
    Private Function CercaTqslExe() As Boolean
        Dim dialog As New OpenFileDialog
        Dim res As String = String.Empty

        ' With no path typed yet, the dialog starts in the folder read from the registry, or in
        ' C:\ when that lookup returns nothing.
        If TextPathTQSL.Text = "" Then
            Dim pathtqsl As String = GetRegistryValueTqsl()
            If pathtqsl <> "" Then
                dialog.InitialDirectory = pathtqsl
            Else
                dialog.InitialDirectory = "C:\"
            End If
        Else
            Try
                ' Same folder-from-path step as in BtnLinkDM780_Click: a missing file makes Dir
                ' return an empty string, Replace throw, and the catch use C:\.
                dialog.InitialDirectory = TextPathTQSL.Text.Replace(Dir(TextPathTQSL.Text, FileAttribute.Normal), "")
            Catch ex As Exception
                dialog.InitialDirectory = "C:\"
            End Try
        End If
        dialog.Filter = "File executable TQSL (tqsl.exe)|tqsl.exe"

        dialog.Title = BBL.GetResource("LoTWTqslExe")
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            res = dialog.FileName
        Else
            Return False
        End If
        If res <> "" Then
            TextPathTQSL.Text = res
        End If
        ScriviFileIniBBlogger("MainConfiguration", "TQSLPath", res)
        Return True
    End Function

    ''' <summary>
    ''' Tab 1 shows a different caption on the log name label, and the other tabs share one. The
    ''' date controls are recomputed because tab 2 shows a reduced set.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Select Case TabControl1.SelectedIndex
                Case 0
                    LblLogName.Text = BBL.GetResource("String89")
                Case 1
                    LblLogName.Text = BBL.GetResource("String173")
                Case 2
                    LblLogName.Text = BBL.GetResource("String89")
                Case 3
                    LblLogName.Text = BBL.GetResource("String89")
            End Select
            OpzioniCalendari()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the WCA log export page for the selected log's call in the default browser; any
    ''' failure to start it is ignored.
    ''' </summary>
    Private Sub LinkWca_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkWca.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://qth.cz/wcagroup/export/log_eng.php?znacka=" + nVista.MYCALL + "&sort=wca")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Imports the ADIF file named in TextPathImport into the log chosen in nVista, after a Yes/No
    ''' confirmation. OptAuto and the QSLs, comment and QSLr check boxes are passed through to
    ''' BBL.ImportAdifLog. Rejected QSOs arrive through the AdifNotImported event.
    ''' </summary>
    Private Sub ImportaFileADIF()

        Try
            Dim filepath As String = TextPathImport.Text
            Dim res As MsgBoxResult = MsgBox(String.Empty _
                                     + BBL.GetResource("Msg1importadif") + vbCrLf _
                                     + BBL.GetResource("Msg2importadif") + vbCrLf _
                                     + vbCrLf + "     >> " + BBL.GetResource("Msg3importadif"), MsgBoxStyle.YesNo)
            If res = MsgBoxResult.Yes Then
                BtnCancel.Visible = True
                ListImport.Items.Clear()
                If CheckDate.Checked = True Then
                    ' Unlike the .mdb link, this range uses the time pickers at minute resolution.
                    ' The lower bound gets 00 seconds and the upper bound 59, so the last minute
                    ' is included. Both bounds go to BBL as strings in the current culture's
                    ' format.
                    Dim Date_inf As DateTime = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 00)
                    Dim Date_sup As DateTime = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
                    BBL.ImportAdifLog(filepath, nVista, Date_inf.ToString, Date_sup.ToString, OptAuto.Checked, CheckQsls.Checked, CheckComment.Checked, CheckQslr.Checked)
                Else
                    BBL.ImportAdifLog(filepath, nVista, "", "", OptAuto.Checked, CheckQsls.Checked, CheckComment.Checked, CheckQslr.Checked)
                End If
                ' The reload is requested after any confirmed import, and also after an error,
                ' since part of the file may already have been written to the log.
                LogToReload = True
            End If


        Catch ex As Exception
            LogToReload = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' These lines run after every outcome, including a No answer and a reported error, so the
        ' tabs end up enabled either way.
        BtnCancel.Visible = False
        Cursor = System.Windows.Forms.Cursors.Default
        TabControl1.Enabled = True
    End Sub


End Class
