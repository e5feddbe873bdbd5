' Provides a Windows Forms window for fast logging of contacts into a table of an Access database.
' It runs on a UTC clock timer and can be fed by the WSJT-X bridge through files in the temp
' folder. Load restores the saved position and settings from the BBLogger ini file, clears the
' entry fields, configures the OLE DB connection, fills the grid and starts the sendQSO background
' thread. Closing stops the bridge, the thread and the connection, then saves the position. Every
' database call passes through OpenConnToDBLog, so the one shared connection stays open from first
' use until the form closes.
Imports System.IO
Imports System.Threading
Imports MimeKit
Imports MailKit
Imports System.Net.Sockets
Imports _42_board
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FormQSOFast
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnDate As Button
    Friend WithEvents DatePicker As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents TimePicker2 As DateTimePicker
    Friend WithEvents TimePicker As DateTimePicker
    Friend WithEvents TextCall As TextBox
    Friend WithEvents TxtMyLocator As TextBox
    Friend WithEvents TextLOC As TextBox
    Friend WithEvents TextComment As TextBox
    Friend WithEvents TextQth As TextBox
    Friend WithEvents LblNomeOM As Label
    Friend WithEvents TextNameOM As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CheckSincroBKT As CheckBox
    Friend WithEvents BtnCat As Button
    Friend WithEvents chkClipboard As CheckBox
    Friend WithEvents gpWsjtx As Panel
    Friend WithEvents chkWsjtx As CheckBox
    Friend WithEvents chkWsjtxAutoSave As CheckBox
    Friend WithEvents ChkInternet As CheckBox
    Friend WithEvents lblDaVerificare As Label
    Friend WithEvents lblNonSalvato As Label
    Friend WithEvents grdView1 As DataGridView
    Friend WithEvents BtnSave As Button
    Friend WithEvents TimerUtc As System.Windows.Forms.Timer
    Friend WithEvents lblUDPInvia As Label
    Friend WithEvents TextManager As TextBox
    Friend WithEvents btnSpotDX As Button
    Friend WithEvents txtMsgOut As TextBox
    Friend WithEvents btnQRZ As Button
    Friend WithEvents btnHamQTH As Button
    Friend WithEvents BtnManagerDB As Button
    Friend WithEvents lblOperatore As Label
    Friend WithEvents TxtOperatore As TextBox

    ''' <summary>
    ''' When True, the tick handler leaves the start date and time alone and advances only
    ''' TimePicker2; RefreshForNewQso sets it back to False.
    ''' </summary>
    Private timeOnBloccato As Boolean
    ''' <summary>
    ''' When True, the tick handler stops moving both pickers, so a time typed by hand is kept.
    ''' </summary>
    Private timeManuale As Boolean
    Private timeOnWsjt As Boolean
    ''' <summary>
    ''' Enables timerWsjtxSub polling from the tick handler; it is set by AvviaWsjtx and FermaWsjtx
    ''' and copied from chkWsjtx on each RefreshForNewQso.
    ''' </summary>
    Private timerWsjtx As Boolean
    Private editQso As ClassBBlogger.QSOLOG
    Private AW As ClassAward
    ''' <summary>
    ''' Shared by every query; it is opened lazily by OpenConnToDBLog and closed only in
    ''' FormClosing.
    ''' </summary>
    Private objconDB As OleDbConnection
    Private sendQSOThread As Thread
    Public Event UpdateGridLog As UpdateGridLogEventHandler
    '-----------------------------
    Private Sub FormQSOFast_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Resets the flags so the clock runs freely from the start; letta at 0 means no bridge
        ' record is waiting.
        timerWsjtx = False
        timeOnWsjt = False
        timeManuale = False
        wsjtxClass.letta = 0

        BtnSave.Text = BBL.GetResource("String65")
        LblNomeOM.Text = BBL.GetResource("String158")
        Label5.Text = BBL.GetResource("String68")
        Label4.Text = BBL.GetResource("String69")
        Label2.Text = BBL.GetResource("String87")
        lblUDPInvia.Text = BBL.GetResource("QSLInviaA")
        lblNonSalvato.Text = BBL.GetResource("QARTestNoSalvato")
        lblDaVerificare.Text = BBL.GetResource("QARTestSalvatoDaVerificare")

        Dim ris As String = LeggeFileIniBBLogger("QSOFormFast", "Loc")
        Dim leftPos As Integer
        Dim topPos As Integer

        ' The Loc value is stored as "left,top", for example "120,80" gives two parts; an empty or
        ' malformed value does not split into exactly two, so the form is centered instead.
        Dim locArray As String() = ris.Split(",")
        If locArray.Length = 2 Then
            leftPos = locArray(0)
            topPos = locArray(1)
            Me.Location = New Point(leftPos, topPos)
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If

        'inizializza Award
        AW = New ClassAward

        LoadFavorite()

        RefreshForNewQso()

        ' The locator is filled only if LoadFavorite left it empty, preferring strMyLocator and
        ' falling back to the station record; the operator below follows the same rule.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                TxtMyLocator.Text = strMyLocator
            Else
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
        End If

        If String.IsNullOrWhiteSpace(TxtOperatore.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyOperator) Then
                TxtOperatore.Text = strMyOperator
            Else
                TxtOperatore.Text = VistaLogOM.MYCALL
            End If
        End If

        ' The CAT controls appear only when one of these CAT options is on; Val turns a missing or
        ' empty SincroBkt value into 0, which means unchecked.
        If BBL.usaCATic7000 Or BBL.usaCATic706 Or BBL.usaCATmulti Or BBL.usaCATic7100 Or BBL.usaCATic7300 Then
            BtnCat.Visible = True
            CheckSincroBKT.Visible = True
            CheckSincroBKT.Checked = CBool(Val(LeggeFileIniBBLogger("MainConfiguration", "SincroBkt")))
            If CheckSincroBKT.Checked Then
                SincronizzaBKT()
            End If
        End If

        'Configurazione Utilizzo Clipboard
        chkClipboard.Checked = False
        ' The clipboard is cleared so the per-tick CheckClipBoard starts from empty content.
        If LeggeFileIniBBLogger("MainConfiguration", "ClipBoard") = "1" Then
            My.Computer.Clipboard.Clear()
            chkClipboard.Checked = True
        End If

        ChkInternet.Checked = False
        If LeggeFileIniBBLogger("MainConfiguration", "ExpeditionInternetOn") = "1" Then
            ChkInternet.Checked = True
        End If
        timeManuale = False

        ' The timer starts before AvviaWsjtx, which turns on polling by setting timerWsjtx.
        TimerUtc.Start()
        If LeggeFileIniBBLogger("WSJT_I", "WSJT-XAutoSave") = "1" Then
            chkWsjtxAutoSave.Checked = True
        Else
            chkWsjtxAutoSave.Checked = False
        End If
        If LeggeFileIniBBLogger("WSJT_I", "WSJT-X") = "1" Then
            AvviaWsjtx()
        Else
            gpWsjtx.Visible = True
        End If

        CaricaQsoUdp()

        TextCall.Select()

        'create connstring
        objconDB = New OleDbConnection()
        objconDB.ConnectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database password=YOUR_DB_PASSWORD;Data Source={0}\BBTools\{1}.mdb;Jet OLEDB:Engine Type=5;", Application.StartupPath, dbName)

        'Add picture delete 
        Dim ColTempltDel As New DataGridViewImageColumn()
        ColTempltDel.HeaderText = "Delete"
        ColTempltDel.Name = "imgDelete"
        ColTempltDel.Image = My.Resources.Resources.cestino
        grdView1.Columns.Add(ColTempltDel)

        grdView1.Columns(0).Width = 40
        grdView1.Columns(0).ReadOnly = True

        'Load grid
        ' Mono's DataGridView measures only the rows' headers here and throws while the grid has none.
        If grdView1.RowCount > 0 Then grdView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        LoadGrid()

        ' flagElabora is cleared before the thread starts, so sendQSO sees it False from its first
        ' pass.
        sendQSOThread = New Thread(AddressOf sendQSO)
        flagElabora = False
        sendQSOThread.Start()

        ' The owner is cast to FormBase so some of its parts can be hidden while this form is
        ' open; FormClosing makes the same call with True values to show them again.
        If Not (Me.Owner Is Nothing) AndAlso TypeOf Me.Owner Is Form Then
            CType(Me.Owner, FormBase).MostraNascondi(False, False, Nothing, False, False, False, False, Nothing, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' On success it returns ExecSqlOK with ParReader open; the caller owns the reader and must
    ''' close it. If the connection cannot open, or if the command throws, it returns ExecSqlError
    ''' and leaves ParReader unchanged.
    ''' </summary>
    Private Function OpenReaderOnDataBase(ParSql As String, ByRef ParReader As OleDbDataReader) As ClassBBlogger.SqlState
        OpenReaderOnDataBase = ClassBBlogger.SqlState.ExecSqlOK
        Try
            Using cmd As New OleDbCommand(ParSql, objconDB)
                If OpenConnToDBLog() = ClassBBlogger.SqlState.ExecSqlOK Then
                    ParReader = cmd.ExecuteReader()
                Else
                    OpenReaderOnDataBase = ClassBBlogger.SqlState.ExecSqlError
                End If
            End Using
        Catch ex As Exception
            OpenReaderOnDataBase = ClassBBlogger.SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' Loads every row of tableName into a fresh DataTable, with display aliases, sorted by
    ''' RISULTATO and then newest first, so contacts with the same result are grouped together. If
    ''' the query fails, the grid is bound to an empty table. Any exception is ignored and leaves
    ''' the grid as it was.
    ''' </summary>
    Private Sub LoadData()
        Try
            Dim virtualTable As DataTable
            Dim strSql As String
            Dim reader As OleDbDataReader = Nothing
            virtualTable = New DataTable

            ' The columns are fixed-width Char, so TRIM strips their padding before display.
            strSql = String.Format("Select DATAORA As [Date Time], TRIM(CALLSIGN) As Call, TRIM(RISULTATO) As RESULT, TRIM(RSTs) As [RST s], TRIM(RSTr) As [RST r], TRIM(MODO) As Mode, TRIM(BANDA) As [Band], TRIM(FREQ) As Frequency, TRIM(MYCALL) As [My CALL], TRIM(MYLOCATOR) AS [My WWL], TRIM(OPERATOR) AS [Operator], TRIM(LOGNAME) As [Log Name], ID  FROM {0} ORDER BY RISULTATO, DATAORA DESC", tableName)

            If OpenReaderOnDataBase(strSql, reader) = ClassBBlogger.SqlState.ExecSqlOK Then
                virtualTable.Load(reader)
            End If

            If Not IsNothing(virtualTable) Then
                grdView1.DataSource = virtualTable
                grdView1.Refresh()
            End If

            ' The reader stays open after Load until it is closed here; the connection itself
            ' stays open for later calls.
            If Not IsNothing(reader) Then
                reader.Close()
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The connection is opened only when it is Closed; if it is already open, the result is OK
    ''' without any action.
    ''' </summary>
    Private Function OpenConnToDBLog() As ClassBBlogger.SqlState
        OpenConnToDBLog = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If objconDB.State = ConnectionState.Closed Then
                objconDB.Open()
            End If
        Catch ex As Exception
            OpenConnToDBLog = ClassBBlogger.SqlState.ExecSqlError
        End Try
    End Function
    ''' <summary>
    ''' Failures are reported only through the returned SqlState and never thrown, so the caller has
    ''' to check the value.
    ''' </summary>
    Private Function ExecSqlOnDBLog(ParSql As String) As ClassBBlogger.SqlState
        ExecSqlOnDBLog = ClassBBlogger.SqlState.ExecSqlOK
        Try
            If OpenConnToDBLog() = ClassBBlogger.SqlState.ExecSqlOK Then
                Using cmd As New OleDbCommand(ParSql, objconDB)
                    cmd.ExecuteNonQuery()
                End Using
            Else
                ExecSqlOnDBLog = ClassBBlogger.SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExecSqlOnDBLog = ClassBBlogger.SqlState.ExecSqlError
        End Try
    End Function

    ''' <summary>
    ''' When called from a thread other than the UI thread, such as sendQSO, BeginInvoke queues
    ''' LoadData on the UI thread and returns without waiting; on the UI thread, LoadData runs
    ''' immediately.
    ''' </summary>
    Private Sub LoadGrid()
        'facilita la thread safety 
        If InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf LoadData))
        Else
            LoadData()
        End If
    End Sub


    Private Function CreaTabella() As Boolean
        'Crea la table se non ci dovesse essere
        Try
            ' The column names match those LoadData selects; ID is AUTOINCREMENT and appears in
            ' the grid as its last column.
            Dim SQL As String = String.Format("CREATE TABLE {0} (ID AUTOINCREMENT, MYCALL Char(20), LOGNAME Char(255), DATAORA DATETIME, CALLSIGN Char(255), RSTs Char(10), RSTr Char(10), MODO Char(20), BANDA Char(10), FREQ Char(20), NAMEOM Char(255), QTH Char(255), COMMENT Char(255), QSL_MANAGER Char(20), LOCATOR Char(10), DATAUTCOFF DATETIME, PROP Char(25), SATNAME Char(40), SATMODE Char(5), PWR Char(10), MYLOCATOR Char(10), LOGONLINE Bit, RISULTATO Char(255), OPERATOR Char(20))", tableName)
            ExecSqlOnDBLog(SQL)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Private Sub FormQSOFast_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The bridge is stopped first, which writes its close file, and only then are the sender
        ' thread and the connection shut down.
        FermaWsjtx()

        If Not IsNothing(sendQSOThread) AndAlso sendQSOThread.IsAlive Then sendQSOThread.Abort()
        objconDB.Close()

        'salva posizione form
        If Me.WindowState <> FormWindowState.Minimized Then
            ScriviFileIniBBlogger("QSOFormFast", "Loc", Me.Location.X.ToString + "," + Me.Location.Y.ToString)
        End If


        If Not (Me.Owner Is Nothing) AndAlso TypeOf Me.Owner Is Form Then
            CType(Me.Owner, FormBase).MostraNascondi(True, True, Nothing, True, True, True, True, Nothing, Nothing)
        End If

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Clears the entry fields and the per-contact state before the next contact. Releasing
    ''' timeOnBloccato lets the tick handler move the start time again, and copying chkWsjtx into
    ''' timerWsjtx resumes bridge polling if the bridge is on.
    ''' </summary>
    Private Sub RefreshForNewQso()

        CambiaColoreLocalManager(False)

        BBL.ClearQSO(editQso, VistaLogOM)
        TextCall.BackColor = Color.White
        TextQth.Text = String.Empty
        TextManager.Text = String.Empty
        TextComment.Text = String.Empty
        TextNameOM.Text = String.Empty
        TextCall.Text = String.Empty
        TextLOC.Text = String.Empty
        timeOnBloccato = False
        timerWsjtx = chkWsjtx.Checked
        logOnLine = False

        TextCall.Select()

    End Sub


    Private Sub TimerUtc_Tick(sender As Object, e As EventArgs) Handles TimerUtc.Tick
        Try

            ' The pickers follow UTC only while neither WSJT-X nor a manual entry holds the time.
            ' With a locked start, only the end time in TimePicker2 keeps moving.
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

            ' The bridge is polled only on ticks that fall in an odd second of the clock.
            If timerWsjtx = True And System.DateTime.Now.Second Mod 2 <> 0 Then timerWsjtxSub()

            If chkClipboard.Checked = True Then CheckClipBoard()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Converts hertz to megahertz with four decimals, for example 14074000 becomes 14.074 and then
    ''' "14.0740". The Replace call turns a comma decimal separator from the locale into a dot. A
    ''' value of zero or less returns "".
    ''' </summary>
    Private Function ConvertiFrequenza(ParFreq As Long) As String

        Try

            Dim strFreq As String = ""
            Dim freq As Double

            freq = (ParFreq / 1000000)

            If freq > 0 Then strFreq = Format(freq, "#0.0000").Replace(",", ".")

            Return strFreq

        Catch ex As Exception

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Stores the auto-save choice as "1" or "0", and Load reads the same key.
    ''' </summary>
    Private Sub chkWsjtxAutoSave_Click(sender As Object, e As EventArgs) Handles chkWsjtxAutoSave.Click

        If chkWsjtxAutoSave.Checked = True Then
            ScriviFileIniBBlogger("WSJT_I", "WSJT-XAutoSave", "1")
        Else
            ScriviFileIniBBlogger("WSJT_I", "WSJT-XAutoSave", "0")
        End If

    End Sub
    Private Sub chkWsjtx_Click(sender As Object, e As EventArgs) Handles chkWsjtx.Click
        Me.Cursor = Cursors.WaitCursor
        ' Click fires after Checked has already toggled. AvviaWsjtx clears the box when it fails,
        ' so the box is checked again before "1" is saved.
        If chkWsjtx.Checked = True Then
            AvviaWsjtx()
            If chkWsjtx.Checked = True Then ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "1")
        Else
            FermaWsjtx()
            ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts the WSJT-X bridge and switches the panel into its active state. On failure the box is
    ''' left unchecked, and if the helper program fails to start, the setting is saved as off.
    ''' </summary>
    Private Sub AvviaWsjtx()

        Try

            If Not System.IO.Directory.Exists(System.IO.Path.GetTempPath & "WSJT_I") Then System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath & "WSJT_I")

            ' Stale record and close-request files are deleted so the new session does not read an
            ' old record or shut down at once.
            If File.Exists(System.IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp") Then File.Delete(System.IO.Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
            If File.Exists(System.IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp") Then File.Delete(System.IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp")

            ' If no mode is configured, the setup dialog is shown and the function returns
            ' unchecked, so the user must tick the box again after setup.
            If String.IsNullOrWhiteSpace(ModuleGlobal.LeggeFileIniBBLogger("WSJT_I", "Modo")) Then
                Dim formWsjt_i As New FormSetWsjt_i
                formWsjt_i.ShowDialog()
                chkWsjtx.Checked = False
                Return
            End If

            wsjtxClass.letta = 0

            If AvviaWsjt_iExe() = False Then
                chkWsjtx.Checked = False
                ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
                Return
            End If


            gpWsjtx.BackColor = Color.PaleGreen
            chkWsjtx.Checked = True
            chkWsjtxAutoSave.Visible = True
            timerWsjtx = True

        Catch ex As Exception

            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
            chkWsjtxAutoSave.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Stops polling and then asks the bridge to exit by writing wsjt_i_chiudi.tmp in the temp
    ''' folder, and resets the panel.
    ''' </summary>
    Private Sub FermaWsjtx()

        Try

            ' Polling is turned off before the close request, so no record is read while the
            ' bridge shuts down.
            timerWsjtx = False
            wsjtxClass.letta = 0

            File.WriteAllText(System.IO.Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp", "Chiudi")

            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
            chkWsjtxAutoSave.Visible = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Parses one pipe-separated bridge record into wsjtxClass. letta is set to 0 first, so a line
    ''' with fewer than 8 fields, or with a type other than 1 or 5, leaves nothing marked to read.
    ''' Types 1 and 5 fill fields 3 to 7, plus the id from field 9 when it exists; type 5 also fills
    ''' fields 1, 2, 8 and 10 to 14. For example, a type-1 line with field 3 set to 14074000 gives
    ''' letta 1 and fr 14074000.
    ''' </summary>
    Private Sub CaricaWsjtxClass(s As String)

        Try
            wsjtxClass.letta = 0
            Dim sArray As String() = s.Split("|")
            If sArray.Length < 8 Then Exit Sub
            If sArray(0).Trim = "1" Or sArray(0).Trim = "5" Then
                Short.TryParse(sArray(0), wsjtxClass.letta)
                wsjtxClass.fr = 0
                Long.TryParse(sArray(3), wsjtxClass.fr)
                wsjtxClass.modo = sArray(4)
                wsjtxClass.nominativo = sArray(5)
                wsjtxClass.loc = sArray(6)
                wsjtxClass.rptSend = sArray(7)
                If sArray.Length > 9 Then wsjtxClass.id = sArray(9) Else wsjtxClass.id = ""
            End If
            ' A type-5 line with fewer than 15 fields throws here; the handler sets letta back to
            ' 0, but the fields already assigned keep their new values.
            If sArray(0).Trim = "5" Then
                wsjtxClass.inizio = sArray(1)
                wsjtxClass.fine = sArray(2)
                wsjtxClass.rptrx = sArray(8)
                wsjtxClass.txpower = sArray(10)
                wsjtxClass.comments = sArray(11)
                wsjtxClass.propagazione = sArray(12)
                wsjtxClass.satellite = sArray(13)
                wsjtxClass.satmodo = sArray(14)
            End If
        Catch ex As Exception
            wsjtxClass.letta = 0
        End Try

    End Sub


End Class
