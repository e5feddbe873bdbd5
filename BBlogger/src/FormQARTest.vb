' Receives logged contacts as UTF-8 XML UDP datagrams, buffers them in a Jet table, and turns each
' pending row into a QSO in the main log. The receive thread (ReceiveData) inserts rows with an
' empty RISULTATO. The send thread (sendQSO) takes the oldest such row and passes it to ElaboraQSO
' as a ' | '-joined string; ElaboraQSO then deletes the row or stamps a result text on it.
' flagRiceve and flagElabora gate the two loops, and dbLock keeps the UI, receive and send threads
' from using the single objconDB connection at once. Timer1 refreshes the grid. A receive-only
' mode (CaricaTuttoIlLog) just stores rows, which a later Start processes.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml
Imports System.Threading
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports BBlogger.ClassBBlogger
Imports BBlogger.ClassGeo

Public Class FormQARTest

    ''' <summary>
    ''' Buffer table created by CreaTabella and read, updated and emptied by the grid and worker
    ''' code in this form.
    ''' </summary>
    Private tableName As String = "QARTestBuffer"
    Private dbName As String = "BBLBuffer"
    ''' <summary>
    ''' Ini name with a leading backslash, handed to LeggeFileIniGenerico/ScriviFileIniGenerico; it
    ''' holds section QARTest (Port, Delay, Comment) and section BandConvert.
    ''' </summary>
    Dim qarTestIni As String = "\QARTestInterface.ini"


    ''' <summary>
    ''' True between a successful Start and a Stop; the grid delete handlers refuse to delete while
    ''' it is set.
    ''' </summary>
    Private started As Boolean = False
    Private udpClient As UdpClient
    Private receiveThread As Thread
    Private sendQSOThread As Thread
    ''' <summary>
    ''' Pending QSO as field values, each followed by ' | '. LeggiTabellaQsoDaInviare (or
    ''' ReadRowContent) fills it, and sendQSO consumes and clears it.
    ''' </summary>
    Private rowContent As String = ""
    ''' <summary>
    ''' True while ElaboraQSO runs and while processing is halted; sendQSO handles a row only when
    ''' this and flagRiceve are both False.
    ''' </summary>
    Private flagElabora As Boolean = False
    ''' <summary>
    ''' False lets ReceiveData wait for the next datagram. It is True while a datagram is being
    ''' stored and after Ferma/FermaCaricaTutto.
    ''' </summary>
    Private flagRiceve As Boolean = False
    ''' <summary>
    ''' True while the receive-only load mode started by btnCaricaTutto is active.
    ''' </summary>
    Private flagCaricaTutto As Boolean = False
    Private aw As ClassAward
    Private objconDB As OleDb.OleDbConnection
    ''' <summary>
    ''' Taken around each use of objconDB by the UI, receive and send threads.
    ''' </summary>
    Private dbLock As New Object
    ''' <summary>
    ''' DXCC entry chosen by TextCallDxcc and read right after by ElaboraQSO to fill the QSO's
    ''' country, zone and prefix fields.
    ''' </summary>
    Private nDxcc As ClassDXCC.DXCC
    ''' <summary>
    ''' Runs every Delay seconds while started (start sets the interval), so the grid shows rows
    ''' added and results stamped by the worker threads.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Opens objconDB only when it is closed and reports failure as ExecSqlError instead of
    ''' throwing; callers are expected to hold dbLock.
    ''' </summary>
    Private Function OpenConnToDBLog() As SqlState
        Dim sqlResult As SqlState = SqlState.ExecSqlOK

        Try
            ' The connection is opened on first use and left open until the form closes. It is
            ' shared by the UI thread, the receive thread and the send thread, each under dbLock.
            If objconDB.State = ConnectionState.Closed Then
                objconDB.Open()
            End If
        Catch ex As Exception
            sqlResult = SqlState.ExecSqlError
        End Try


        Return sqlResult
    End Function
    ''' <summary>
    ''' Closes the shared connection under dbLock. Errors are swallowed, so the stop paths can call
    ''' it whatever the connection state.
    ''' </summary>
    Private Sub CloseDBLog()

        Try
            SyncLock dbLock
                If objconDB.State = ConnectionState.Open Then
                    objconDB.Close()
                End If
            End SyncLock
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs a non-query with positional OleDb parameters: each value fills the next '?' in order,
    ''' and Nothing is bound as an empty string. Any failure, including opening the connection,
    ''' returns ExecSqlError instead of throwing. Example: ("UPDATE ... SET RISULTATO=? WHERE ID=5",
    ''' "DUPE") binds 'DUPE' to the single marker.
    ''' </summary>
    Private Function ExecSqlOnDBLog(ByVal ParSql As String, ByVal ParamArray ParValues() As Object) As SqlState
        Dim res As SqlState = SqlState.ExecSqlOK

        Try
            SyncLock dbLock
                Dim resOpenCon As SqlState = OpenConnToDBLog()
                If resOpenCon <> SqlState.ExecSqlOK Then
                    Return SqlState.ExecSqlError
                End If

                Using objcmdDB As New OleDb.OleDbCommand(ParSql, objconDB)
                    For Each parValue As Object In ParValues
                        ' OleDb ignores parameter names, so ParValues must be in the same order as
                        ' the '?' markers in ParSql.
                        objcmdDB.Parameters.AddWithValue("?", If(parValue, String.Empty))
                    Next

                    objcmdDB.ExecuteNonQuery()
                End Using
            End SyncLock

        Catch ex As Exception
            res = SqlState.ExecSqlError
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Returns an open reader through ParReader without taking dbLock, so the caller must hold the
    ''' lock and close the reader; LoadData does both.
    ''' </summary>
    Private Function OpenReaderOnDataBase(ByVal ParSql As String, ByRef ParReader As Data.OleDb.OleDbDataReader) As SqlState
        Dim resReader As SqlState = SqlState.ExecSqlOK

        Try
            Using objcmdDB As New OleDb.OleDbCommand(ParSql, objconDB)

                Dim resOpenDB As SqlState = OpenConnToDBLog()
                If resOpenDB = SqlState.ExecSqlOK Then
                    ParReader = objcmdDB.ExecuteReader()
                Else
                    Return SqlState.ExecSqlError
                End If
            End Using

        Catch ex As Exception

            resReader = SqlState.ExecSqlError

        End Try

        Return resReader
    End Function

    ''' <summary>
    ''' Toggles listening. Stopping re-enables the settings and shows the delete column again.
    ''' Starting disables the settings, saves the ini and hides the delete column, because deletions
    ''' are refused while started.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' The text is converted to Integer when passed to start; the KeyPress filter only lets
        ' digits be typed.
        Dim port = txtPort.Text
        If started Then
            started = False
            Ferma()
            btnStart.Text = BBL.GetResource("QARTestStart")
            ScriviMsgThread(BBL.GetResource("QARTestStopped"))
            btnReset.Enabled = True
            txtDelay.Enabled = True
            txtPort.Enabled = True
            btnCaricaTutto.Enabled = True
            TxtMyLocator.Enabled = True
            grdView1.Columns(0).Visible = True
            Exit Sub
        End If
        start(port)
        ' start shows its own errors in txtMsg, for instance when the port cannot be bound; if the
        ' receive thread did not come up, the form stays stopped.
        If receiveThread Is Nothing OrElse Not receiveThread.IsAlive Then Exit Sub
        btnStart.Text = BBL.GetResource("QARTestStop")
        btnReset.Enabled = False
        txtDelay.Enabled = False
        txtPort.Enabled = False
        btnCaricaTutto.Enabled = False
        TxtMyLocator.Enabled = False
        started = True
        SalvaIni()

        ScriviMsgThread(BBL.GetResource("QARTestStarted"))
        ' Makes sure the send thread may pick a row on its next cycle.
        flagElabora = False
        grdView1.Columns(0).Visible = False
    End Sub

    ''' <summary>
    ''' Reads the settings with defaults: port 9458, delay 1 second, and the comment option on when
    ''' the value is absent or 'True'. It then picks the station locator, configures the Jet
    ''' connection, makes sure the buffer table exists, adds the delete image column and loads the
    ''' grid.
    ''' </summary>
    Private Sub FormQARTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        aw = New ClassAward

        btnStart.Text = BBL.GetResource("QARTestStart")
        ChkComment.Text = BBL.GetResource("QARTestSalvaContestName")
        lblPort.Text = BBL.GetResource("QARTestPort")
        btnCaricaTutto.Text = BBL.GetResource("QARTestLoadFull")

        txtPort.Text = LeggeFileIniGenerico(qarTestIni, "QARTest", "Port")
        If txtPort.Text.Length < 1 Then txtPort.Text = "9458"

        lblDelay.Text = BBL.GetResource("QARTestDelay")

        txtDelay.Text = LeggeFileIniGenerico(qarTestIni, "QARTest", "Delay")
        If txtDelay.Text.Length < 1 Then txtDelay.Text = "1" ' default

        Dim cmt As String = LeggeFileIniGenerico(qarTestIni, "QARTest", "Comment")
        If cmt.Length < 1 Or cmt = "True" Then
            ChkComment.Checked = True
        Else
            ChkComment.Checked = False
        End If

        ' An empty locator box is filled from strMyLocator, or from the log's LOCATOR when that is
        ' blank too.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                TxtMyLocator.Text = strMyLocator
            Else
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
        End If

        ScriviMsgThread(BBL.GetResource("QARTestInizio").Replace("%1", btnStart.Text))

        lblNonSalvato.Text = BBL.GetResource("QARTestNoSalvato")
        lblDaVerificare.Text = BBL.GetResource("QARTestSalvatoDaVerificare")

        ' Global marker that this window is open; FormClosing clears it.
        QARTestAperta = True
        objconDB = New OleDb.OleDbConnection
        ' Jet 4.0 provider on BBLBuffer.mdb in the BBTools folder under the startup path. The
        ' connection is only configured here; OpenConnToDBLog opens it on first use.
        objconDB.ConnectionString = $"Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database password=YOUR_DB_PASSWORD;Data Source={System.Windows.Forms.Application.StartupPath}\BBTools\{dbName}.mdb;Jet OLEDB:Engine Type=5;"

        ' CreaTabella returns False only when building or issuing the statement throws outside
        ' ExecSqlOnDBLog's own handler.
        If Not CreaTabella() Then
            MsgBox(BBL.GetResource("QARTestErrDB"), vbExclamation)
            Me.Close()
        End If

        ' Added before the grid gets its DataSource, so the image column is index 0 and the bound
        ' columns follow it; code below hides, deselects and tests column 0 as the delete column.
        Dim imageColumn As New DataGridViewImageColumn()
        imageColumn.HeaderText = "Delete" ' Imposta il titolo della colonna
        imageColumn.Name = "imgDelete" ' Nome della colonna
        imageColumn.Image = My.Resources.cestino
        grdView1.Columns.Add(imageColumn)
        grdView1.Columns(0).Width = 40
        grdView1.Columns(0).ReadOnly = True
        ' Mono's DataGridView measures only the rows' headers here and throws while the grid has none.
        If grdView1.RowCount > 0 Then grdView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)

        LoadGrid()
    End Sub
    ''' <summary>
    ''' Issues CREATE TABLE on every load. ExecSqlOnDBLog catches the error and its result is not
    ''' checked, so when the table exists from an earlier session the failed CREATE is ignored and
    ''' True is returned.
    ''' </summary>
    Private Function CreaTabella() As Boolean
        Dim result As Boolean
        Try
            ' RISULTATO marks each row's state: empty means pending, any text means handled. The
            ' reading queries TRIM every text column, so values compare and display without
            ' surrounding spaces.
            Dim sqlNewTable As String = $"CREATE TABLE {tableName} (ID AUTOINCREMENT, DATAORA DATETIME, CALLS Char(255), RPTSEND Char(10), RPTRX Char(10), MODO Char(20), BANDA Char(10), FREQUENZA Char(20), CONTESTN Char(255), EXCH1 Char(20), EXCH2 Char(20), EXCH3 Char(20), OPT1 Char(20), OPT2 Char(20), OPT3 Char(20), OPT4 Char(20), OPT5 Char(20), OPT6 Char(20), OPT7 Char(20), OPT8 Char(20), OPT9 Char(20), RISULTATO Char(255), Operator Char(255), MYLOCATOR Char(10))"
            ExecSqlOnDBLog(sqlNewTable)


            result = True
        Catch ex As Exception
            txtMsg.Text = BBL.GetResource("QARTestErrCreaTable")
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Saves port, comment checkbox and delay. An empty delay is written as '1', matching the
    ''' default used by start and sendQSO.
    ''' </summary>
    Private Sub SalvaIni()
        Dim str As String = txtPort.Text
        ScriviFileIniGenerico(qarTestIni, "QARTest", "Port", str)

        str = "False"
        If ChkComment.Checked Then
            str = "True"
        End If
        ScriviFileIniGenerico(qarTestIni, "QARTest", "Comment", str)

        str = txtDelay.Text
        If String.IsNullOrWhiteSpace(str) Then str = "1"
        ScriviFileIniGenerico(qarTestIni, "QARTest", "Delay", str)
    End Sub

    ''' <summary>
    ''' Stops whichever mode is running before closing the shared connection and saving the
    ''' settings.
    ''' </summary>
    Private Sub FormQARTest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If started Then
            Ferma()
        End If
        If flagCaricaTutto Then FermaCaricaTutto()
        CloseDBLog()
        SalvaIni()

        QARTestAperta = False
    End Sub

    ''' <summary>
    ''' Reads the whole buffer under dbLock and binds it to the grid. RowPrePaint, the delete
    ''' handlers and ReadRowContent look up the aliases RESULT and ID by name. Ordering by RISULTATO
    ''' puts rows with an empty result before stamped ones, oldest first within each group.
    ''' </summary>
    Private Sub LoadData()
        Try
            SyncLock dbLock
                Dim dtb As New DataTable
                Dim Res As SqlState
                Dim SqlDXCC As String
                Dim myreader As Data.OleDb.OleDbDataReader = Nothing
                SqlDXCC = $"Select DATAORA As [Date Time], TRIM(CALLS) As Callsign, TRIM(CONTESTN) As Contest, TRIM(RISULTATO) As RESULT, TRIM(RPTSEND) As RSTs, TRIM(RPTRX) As RSTr, TRIM(MODO) As Mode, TRIM(BANDA) As [Band], TRIM(FREQUENZA) As Frequency, TRIM(EXCH1) As P1, TRIM(EXCH2) As P2, TRIM(EXCH3) As P3, TRIM(Operator) As Operatore, TRIM(MYLOCATOR) As MyLocator, ID  FROM {tableName} ORDER BY RISULTATO, DATAORA"


                Res = OpenReaderOnDataBase(SqlDXCC, myreader)
                If Res = SqlState.ExecSqlOK Then
                    dtb.Load(myreader)
                End If
                If Not IsNothing(dtb) Then
                    grdView1.DataSource = dtb
                    grdView1.Refresh()
                End If
                ' A failed open leaves myreader as Nothing. Exit Sub inside SyncLock still
                ' releases the lock.
                If IsNothing(myreader) Then Exit Sub
                myreader.Close()
            End SyncLock
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Creates the UDP listener and both worker threads. Both flags are raised while setup runs and
    ''' end False, the state both loops need before they do work. The delay is in seconds with a
    ''' minimum of 1: '3' gives a 3000 ms timer, and text that does not parse gives 0, which becomes
    ''' 1000 ms.
    ''' </summary>
    Private Sub start(port As Integer)
        Try
            flagElabora = True
            flagRiceve = True
            ' Throws if the port cannot be bound. The catch shows the message and no new thread is
            ' started; btnStart_Click detects this through receiveThread.
            udpClient = New UdpClient(port)
            receiveThread = New Thread(New ThreadStart(AddressOf ReceiveData))

            sendQSOThread = New Thread(New ThreadStart(AddressOf sendQSO))
            Dim interval As Integer
            Integer.TryParse(txtDelay.Text, interval)
            If interval < 1 Then interval = 1
            interval = interval * 1000

            Timer1.Interval = interval

            flagElabora = False
            flagRiceve = False
            Timer1.Start()

            receiveThread.Start()
            sendQSOThread.Start()

            ' The owning form is hidden while the interface runs; Ferma and FermaCaricaTutto show
            ' it again.
            If Owner IsNot Nothing AndAlso TypeOf Owner Is Form Then
                Owner.Hide()
            End If


        Catch ex As Exception
            ScriviMsgThread(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' From another thread, BeginInvoke queues LoadData on the UI thread without making the caller
    ''' wait.
    ''' </summary>
    Private Sub LoadGrid()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf LoadData))
        Else
            LoadData()
        End If
    End Sub

    ''' <summary>
    ''' Shows a status line in txtMsg from any thread. Invoke blocks the caller until the UI thread
    ''' has written it, and any error is ignored.
    ''' </summary>
    Public Sub ScriviMsgThread(msg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(AddressOf ScriviMsgThread), msg)
            Else
                txtMsg.Text = msg
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as ScriviMsgThread, but for txtMsgOut, where ElaboraQSO reports the result of
    ''' each QSO.
    ''' </summary>
    Public Sub ScriviMsgThreadOut(msg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(AddressOf ScriviMsgThreadOut), msg)
            Else
                txtMsgOut.Text = msg
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Receive loop. Each datagram is decoded as UTF-8 XML, its fields are read by element name,
    ''' and it is inserted as a new buffer row with an empty RISULTATO, which makes it pending.
    ''' flagRiceve is True from the arrival of a datagram until its insert ends, so the send thread
    ''' skips its cycle meanwhile. While flagRiceve is True at the top of a pass, the loop spins
    ''' without receiving.
    ''' </summary>
    Private Sub ReceiveData()
        Try
            Dim remoteEP As New IPEndPoint(IPAddress.Any, 0)

            While receiveThread.ThreadState <> ThreadState.AbortRequested
                If Not flagRiceve Then
                    ' Blocks until a datagram arrives. Closing udpClient in Ferma or
                    ' FermaCaricaTutto makes this call throw, which ends the loop through the
                    ' catch.
                    Dim receiveBytes As Byte() = udpClient.Receive(remoteEP)
                    Dim xmlMessage As String = Encoding.UTF8.GetString(receiveBytes)
                    flagRiceve = True
                    Dim xmlDoc As New XmlDocument()
                    ' Stops the parser from resolving external entities or DTDs referenced in the
                    ' datagram.
                    xmlDoc.XmlResolver = Nothing
                    xmlDoc.LoadXml(xmlMessage)
                    ' XPath names are case-sensitive, so 'Operator' must match the element's case
                    ' exactly. A missing element yields an empty string, which is stored as it is.
                    Dim contestName As String = GetValueFromXml(xmlDoc, "contestname")
                    Dim timestamp As String = GetValueFromXml(xmlDoc, "timestamp")
                    Dim band As String = GetValueFromXml(xmlDoc, "band")
                    Dim freq As String = GetValueFromXml(xmlDoc, "txfreq")
                    Dim mode As String = GetValueFromXml(xmlDoc, "mode")
                    Dim call_ As String = GetValueFromXml(xmlDoc, "call")
                    Dim snt As String = GetValueFromXml(xmlDoc, "snt")
                    Dim rcv As String = GetValueFromXml(xmlDoc, "rcv")
                    Dim exc As String = GetValueFromXml(xmlDoc, "exch1")
                    Dim exc2 As String = GetValueFromXml(xmlDoc, "exch2")
                    Dim exc3 As String = GetValueFromXml(xmlDoc, "exch3")
                    Dim operat As String = GetValueFromXml(xmlDoc, "Operator")
                    ScriviMsgThread(BBL.GetResource("QARTestRx") & timestamp & " -> " & call_)
                    ' RISULTATO is written as the literal ''; LeggiTabellaQsoDaInviare finds
                    ' pending rows with TRIM(RISULTATO)=''. The timestamp text is bound to the
                    ' DATETIME column and the provider converts it.
                    Dim sql As String = $"INSERT INTO {tableName} (DATAORA, CALLS, RPTSEND, RPTRX, MODO, BANDA, FREQUENZA, CONTESTN, EXCH1, EXCH2, EXCH3, RISULTATO, Operator, MYLOCATOR) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '', ?, ?)"
                    Dim sqlValues() As Object = {timestamp, call_, snt, rcv, mode, band, freq, contestName, exc, exc2, exc3, operat, TxtMyLocator.Text}
                    ' A failed insert is retried once after 500 ms. If the retry fails too,
                    ' nothing is reported and the datagram is not stored.
                    If ExecSqlOnDBLog(sql, sqlValues) <> SqlState.ExecSqlOK Then
                        Thread.Sleep(500)
                        ExecSqlOnDBLog(sql, sqlValues)
                    End If
                    flagRiceve = False
                End If
            End While
        Catch ex As ThreadAbortException
            flagRiceve = False
        Catch ex As Exception
            ' The error message is suppressed when the thread has already reached the Aborted
            ' state.
            If receiveThread.ThreadState <> ThreadState.Aborted Then
                ScriviMsgThread(BBL.GetResource("QARTestErrWrite"))
            End If
            flagRiceve = False
        End Try
    End Sub
    ''' <summary>
    ''' Stops listening mode. Both flags are raised so neither loop starts new work, the timer
    ''' stops, closing the socket unblocks Receive, and both threads are aborted. The main log is
    ''' then reloaded so QSOs written during the session appear, and the owner form is shown again.
    ''' </summary>
    Private Sub Ferma()
        Try

            flagElabora = True
            flagRiceve = True
            Timer1.Stop()

            If udpClient IsNot Nothing Then udpClient.Close()
            If receiveThread IsNot Nothing AndAlso receiveThread.IsAlive Then
                ' The receive thread may have been using the connection, so it is closed here; the
                ' next query reopens it.
                receiveThread.Abort()
                CloseDBLog()
            End If
            If sendQSOThread IsNot Nothing AndAlso sendQSOThread.IsAlive Then
                sendQSOThread.Abort()
            End If

        Catch ex As Exception
        End Try
        BBL.RicaricaLog()
        ScriviMsgThreadOut("")
        If Owner IsNot Nothing AndAlso TypeOf Owner Is Form Then
            Owner.Show()
        End If
    End Sub
    ''' <summary>
    ''' Fills rowContent from the grid: it takes the first row whose RESULT is blank and appends
    ''' each cell value followed by ' | '. rowContent is cleared only when the grid is empty, so it
    ''' is expected to be empty before the call. When no row is blank, it is left unchanged.
    ''' </summary>
    Public Sub ReadRowContent()
        Try
            If grdView1.Rows.Count < 1 Then
                rowContent = ""
                Exit Sub
            End If
            Dim i As Integer
            Dim idRow As Integer = -1
            Dim cellContent As String

            For i = 0 To grdView1.Rows.Count - 1
                If String.IsNullOrWhiteSpace(grdView1.Rows(i).Cells("RESULT").Value.ToString) Then
                    idRow = i
                    Exit For
                End If

            Next
            If idRow < 0 Then
                Exit Sub
            End If
            For i = 0 To grdView1.Rows(idRow).Cells.Count - 1

                cellContent = grdView1.Rows(idRow).Cells(i).Value.ToString()
                rowContent &= cellContent & " | "
            Next

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs ReadRowContent on the grid's thread. From another thread BeginInvoke returns at once,
    ''' so rowContent may not be filled yet when this method returns.
    ''' </summary>
    Private Sub ReadRowFromThread()

        Try
            ' Verifichiamo se siamo in un thread diverso dal thread del controllo
            If grdView1.InvokeRequired Then

                grdView1.BeginInvoke(New Action(AddressOf ReadRowContent))
            Else
                ' Siamo già nel thread del controllo, quindi chiamiamo direttamente il metodo
                ReadRowContent()

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Send loop. Each cycle sleeps Delay seconds, reads the oldest pending row if neither flag is
    ''' set, sleeps again, then processes that row. One QSO therefore takes at least twice the delay
    ''' (2 s with delay 1). The delay is read again on every cycle; text that does not parse gives
    ''' 0, which is raised to 1 second.
    ''' </summary>
    Private Sub sendQSO()
        Dim interval As Integer = 5
        Try
            While sendQSOThread.ThreadState <> ThreadState.AbortRequested
                ' legge tabella
                Integer.TryParse(txtDelay.Text, interval)
                If interval < 1 Then interval = 1
                interval = interval * 1000
                Thread.Sleep(interval)


                ' A QSO is processed only while no datagram is being written and no other QSO is
                ' being handled. dbLock keeps the threads from using the shared objconDB connection
                ' at the same time.
                If Not flagElabora And Not flagRiceve Then

                    ' Leaves rowContent empty when no row is pending, so the check below skips
                    ' processing.
                    LeggiTabellaQsoDaInviare()
                    Thread.Sleep(interval)
                    If rowContent.Length > 0 Then
                        ElaboraQSO(rowContent)
                        ' Cleared whatever the outcome. A row that ElaboraQSO neither deleted nor
                        ' stamped, for example after an exception, is read again on a later cycle.
                        rowContent = ""
                    End If

                End If
            End While


        Catch ex As ThreadAbortException

            flagElabora = False

        Catch ex As Exception
            flagElabora = False

        End Try
    End Sub
    ''' <summary>
    ''' Reads the TOP 1 pending row, earliest DATAORA first, under dbLock and flattens it into
    ''' rowContent.
    ''' </summary>
    Private Sub LeggiTabellaQsoDaInviare()

        Try
            SyncLock dbLock
                Dim sql As String
                OpenConnToDBLog()
                ' The column order fixes the positions ElaboraQSO splits on: 0 date, 1 call, 2
                ' contest, 3 result, 4 RST sent, 5 RST received, 6 mode, 7 band, 8 frequency, 9-11
                ' exchanges, 12 operator, 13 my locator, 14 ID. Reordering this SELECT means
                ' changing those indexes.
                sql = $"Select TOP 1 DATAORA As [Date Time], TRIM(CALLS) As Callsign, TRIM(CONTESTN) As Contest, TRIM(RISULTATO) As RESULT, TRIM(RPTSEND) As RSTs, TRIM(RPTRX) As RSTr, TRIM(MODO) As Mode, TRIM(BANDA) As [Band], TRIM(FREQUENZA) As Frequency, TRIM(EXCH1) As P1, TRIM(EXCH2) As P2, TRIM(EXCH3) As P3, TRIM(OPERATOR) As Operatore, TRIM(MYLOCATOR) As MyLocator, ID  FROM {tableName} WHERE TRIM(RISULTATO)='' OR RISULTATO IS NULL ORDER BY DATAORA"

                Using cmd As New OleDb.OleDbCommand(sql, objconDB)
                    Using reader = cmd.ExecuteReader

                        rowContent = ""

                        ' Only the first row is used, even when TOP 1 returns several rows tied on
                        ' DATAORA.
                        If reader.Read Then
                            For i As Integer = 0 To reader.FieldCount - 1
                                ' A DBNull becomes an empty string. Every value is followed by ' |
                                ' ', so the string ends with the separator and splitting it gives
                                ' an extra empty element after the ID.
                                rowContent &= reader.Item(i).ToString & " | "
                            Next
                        End If
                        reader.Close()
                    End Using
                End Using
            End SyncLock

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Turns one flattened buffer row into a log QSO. Hard checks (unknown band, no DXCC,
    ''' duplicate) stamp RISULTATO and return without writing. Soft checks (several or deleted DXCC,
    ''' lookup errors, award references, eQSL upload) stamp RISULTATO and clear okSalva, but the QSO
    ''' is still written. okSalva then decides whether the buffer row is deleted or stays in the
    ''' grid for review.
    ''' </summary>
    Private Sub ElaboraQSO(qso As String)
        Try
            flagElabora = True
            Dim okSalva As Boolean = True
            Dim dataOraUTC As Date
            Dim dataOraUTCFine As Date
            Dim idRec As Integer
            Dim call_ As Object = ""
            Dim contestn As Object = ""
            Dim snt As Object = ""
            Dim rcv As Object = ""
            Dim modo As Object = ""
            Dim banda As Object = ""
            Dim freq As Object = ""
            Dim exch1 As Object = ""
            Dim exch2 As Object = ""
            Dim exch3 As Object = ""
            Dim operat As Object = String.Empty
            Dim WWL As Object = String.Empty
            Dim locQSo As Object = String.Empty
            Dim splitChar As String = " | "
            Dim qsoAr() As String
            ' Splitting on the whole ' | ' string keeps the positions set by the SELECT in
            ' LeggiTabellaQsoDaInviare.
            qsoAr = qso.Split({splitChar}, StringSplitOptions.None)
            ' An ID that does not parse leaves idRec at 0, which passes this check; only a
            ' negative ID stops processing here.
            Integer.TryParse(qsoAr(14), idRec)
            If idRec < 0 Then
                flagElabora = False
                Exit Sub
            End If


            ' CDate parses the date text with the current culture. The QSO end time is set to the
            ' start time plus 5 seconds.
            dataOraUTC = CDate(qsoAr(0))
            dataOraUTCFine = dataOraUTC.AddSeconds(5)
            call_ = qsoAr(1)
            contestn = qsoAr(2)
            snt = qsoAr(4)
            rcv = qsoAr(5)
            modo = qsoAr(6)
            ' Sideband modes are logged as SSB, which also makes FindPowerDefault use the phone
            ' power.
            If qsoAr(6) = "LSB" Or qsoAr(6) = "USB" Then modo = "SSB"
            ' An empty result means the band name has no entry in the BandConvert section of the
            ' ini.
            banda = ConvertiBanda(qsoAr(7))
            If banda = String.Empty Then
                SegnaRecordBad(idRec, "BAND ERROR")
                ScriviMsgThreadOut(dataOraUTC & " -> " & call_ & " : " & BBL.GetResource("QARTestNoSalvato"))
                flagElabora = False
                Exit Sub
            End If
            freq = qsoAr(8)
            Dim vfreq As Double
            Double.TryParse(freq, vfreq)

            ' txfreq is treated as tens of hertz and converted to megahertz: '1402500' gives
            ' 14025000 / 1000000 = 14.025, formatted '14.0250'. A comma decimal separator from the
            ' current culture is turned into a dot. A missing or unparseable value becomes '0'.
            If vfreq > 0 Then
                vfreq = vfreq * 10
                vfreq = vfreq / 1000000
                freq = Format(vfreq, "#0.0000").Replace(",", ".")
            Else
                freq = "0"
            End If

            ' CorreggiFrequenza keeps this value unless it maps to no band, in which case it takes
            ' the corrected one.
            freq = CorreggiFrequenza(freq, modo, banda)

            exch1 = qsoAr(9)
            exch2 = qsoAr(10)
            exch3 = qsoAr(11)
            operat = qsoAr(12)
            ' A blank operator falls back to the log's own call, and a blank locator to the log's
            ' locator.
            If String.IsNullOrWhiteSpace(operat) Then operat = VistaLogOM.MYCALL
            locQSo = qsoAr(13)
            If String.IsNullOrWhiteSpace(locQSo) Then locQSo = VistaLogOM.LOCATOR
            ' Six-character upper-case Maidenhead locator, for example 'JN45AB'. The exchanges are
            ' tested in the order 1, 3, 2 and each match overwrites WWL, so exch2 wins over exch3,
            ' and exch3 over exch1.
            Dim pattern As String = "^[A-R][A-R][0-9][0-9][A-X][A-X]$"
            Dim reg As New Regex(pattern)
            If reg.IsMatch(exch1) Then
                WWL = exch1
            End If
            If reg.IsMatch(exch3) Then
                WWL = exch3
            End If
            If reg.IsMatch(exch2) Then
                WWL = exch2
            End If


            ScriviMsgThreadOut(BBL.GetResource("QARTestSalva") & dataOraUTC & " -> " & call_)
            Dim newQso As QSOLOG
            newQso = New QSOLOG
            ' Resets every field to the log's defaults; the assignments below then overwrite the
            ' received values.
            ClearQSO(newQso, VistaLogOM)

            Dim strRit As String
            ' TextCallDxcc also sets nDxcc, which is read a few lines below.
            strRit = TextCallDxcc(call_, dataOraUTC)
            If Not String.IsNullOrWhiteSpace(strRit) Then
                SegnaRecordBad(idRec, "ERROR: " & strRit)
                ' Only 'NO DXCC' stops here. 'MULTI DXCC', 'DXCC DELETED' or an exception text is
                ' stamped, and the QSO is still written with the values in nDxcc.
                If strRit = "NO DXCC" Then
                    ScriviMsgThreadOut(dataOraUTC & " -> " & call_ & " : " & BBL.GetResource("QARTestNoSalvato"))
                    flagElabora = False
                    Exit Sub
                Else
                    okSalva = False
                End If
            End If
            ' ''DXCC OK
            newQso.MYCALL = VistaLogOM.MYCALL
            newQso.LOGNAME = VistaLogOM.LOGNAME
            ' The locator typed in this form replaces the one ClearQSO copied from the log.
            newQso.MyLocator = TxtMyLocator.Text.Trim()
            newQso.CALLSIGN = call_
            newQso.CODEDXCC = nDxcc.CODEDXCC
            newQso.DXCC = nDxcc.COUNTRY
            newQso.WAC = nDxcc.CONT
            newQso.WPX = nDxcc.WPX
            newQso.WAZ = nDxcc.CQ_ZONE
            newQso.ITU = nDxcc.ITU_ZONE
            newQso.EURA = nDxcc.EURA
            ' Built again from its parts to drop fractions of a second.
            newQso.DATAUTC_ON = New Date(dataOraUTC.Year, dataOraUTC.Month, dataOraUTC.Day, dataOraUTC.Hour, dataOraUTC.Minute, dataOraUTC.Second)
            newQso.DATAUTC_OFF = New Date(dataOraUTCFine.Year, dataOraUTCFine.Month, dataOraUTCFine.Day, dataOraUTCFine.Hour, dataOraUTCFine.Minute, dataOraUTCFine.Second)
            newQso.ID_PFX = nDxcc.ID_PREF
            newQso.MODO = modo
            newQso.FREQ = BBL.FrequencyToString(freq)

            newQso.BANDA = banda

            newQso.RSTs = snt
            newQso.RSTr = rcv
            newQso.COMMENT = String.Empty
            ' With the checkbox on, the comment is the contest name and the three exchanges: 'CQWW
            ' - 59 14 ' is trimmed to 'CQWW - 59 14'.
            If ChkComment.Checked = True Then
                strRit = contestn & " - " & exch1 & " " & exch2 & " " & exch3
                newQso.COMMENT = strRit.Trim
            End If
            newQso.QSLs = BBL.QslsDefault
            newQso.QSLr = "N"
            newQso.eQslr = "N"
            newQso.eQsls = "N"
            newQso.LotwQslr = "N"
            newQso.LotwQsls = "N"
            newQso.PWR = FindPowerDefault(newQso.MODO)

            newQso.QSL_MANAGER = String.Empty
            newQso.IOTA_GROUP = String.Empty
            newQso.NAMEOM = String.Empty
            newQso.QTH = String.Empty
            newQso.Operatore = operat
            ' A duplicate is a QSO with the same call, mode, band and DXCC logged in the same
            ' minute.
            strRit = CheckDoubleQso(call_, modo, banda, nDxcc.CODEDXCC, dataOraUTC)
            If Not String.IsNullOrWhiteSpace(strRit) Then
                SegnaRecordBad(idRec, "ERROR: " & strRit)
                ' A 'DUPE' is stamped and not written. Any other text, such as a query error, is
                ' stamped and the QSO is still written.
                If strRit = "DUPE" Then
                    ScriviMsgThreadOut(dataOraUTC & " -> " & call_ & " : " & BBL.GetResource("QARTestNoSalvato"))
                    flagElabora = False
                    Exit Sub
                Else
                    okSalva = False

                End If
            End If

            ' legge awards
            Dim listaRef As System.Collections.ArrayList
            ' A non-empty return from the award lookup is treated as an award problem for this
            ' call.
            strRit = aw.GetAllReferenceOfThisCall(newQso, False, listaRef, False, False, UsaQRZ, UsaHamQth)
            If Not String.IsNullOrWhiteSpace(strRit) Then
                ' awards non validi
                If Not strRit.Contains("MULTI") Then strRit = "CHECK REF"
                SegnaRecordBad(idRec, strRit)
                okSalva = False
            End If


            ' controllo WWL()
            If reg.IsMatch(WWL) Then
                newQso.LOCATOR = WWL
            End If


            CalcolaQRB(newQso)

            ' Only a successful write that returns a positive ID leads to the online uploads
            ' enabled in the log settings. Each upload ignores its own errors, except eQSL, whose
            ' result decides okSalva.
            If BBL.WriteNewQso(newQso, False, False, False) = SqlState.ExecSqlOK Then
                If newQso.ID > 0 Then
                    If VistaLogOM.CodeHRDNet <> "" And VistaLogOM.UsaHrdlog = "Y" Then
                        InviaQsoHrdNet(newQso)
                    End If
                    If VistaLogOM.ENZOUSER <> "" And VistaLogOM.UsaENZOLOG = "Y" Then
                        If VistaLogOM.ENZOUSER.Contains("-") Then
                            InviaQsoAlravioLog(newQso)
                        End If
                    End If
                    If VistaLogOM.ClubLogMail <> "" And VistaLogOM.ClubLogPSW <> "" And VistaLogOM.UsaCLUBLOG = "Y" Then
                        InviaQsoClubLog(newQso)
                    End If
                    If VistaLogOM.EQSLPSW <> "" And VistaLogOM.EQSLUSER <> "" And VistaLogOM.UsaEQSLLOG = "Y" Then
                        ' invia la risposta senza chiedere conferma

                        strRit = LeggeFileIniBBLogger("MainConfiguration", "EqslMessage")
                        If ClassWeb.InvioDatiEQSL(newQso, strRit, False) = SqlState.ExecSqlOK Then
                            newQso.eQsls = "Y"
                            newQso.ClubLogQslr = "N"
                            BBL.Aggiornamento_EQSL_LOTW(True, True, newQso.ID, "Y", "N", "", "", False, newQso.ClubLogQslr, #1/1/1900#, #1/1/1900#, True)
                        Else
                            SegnaRecordBad(idRec, "eQSL NOT SEND")
                            okSalva = False
                        End If

                    End If
                    ' A row with any soft error stays in the buffer with its RISULTATO text, so
                    ' the operator can review it.
                    If okSalva Then CancellaRecord(idRec)
                    ScriviMsgThreadOut("")
                Else
                    ' The write reported success but gave no ID, so the row is stamped with the
                    ' write error.
                    SegnaRecordBad(idRec, "ERROR: " & BBL.GetResource("QARTestErrWrite"))
                    ScriviMsgThreadOut(dataOraUTC & " -> " & call_ & " : " & BBL.GetResource("QARTestNoSalvato"))
                    okSalva = False
                End If
                If okSalva = True Then
                    CancellaRecord(idRec)

                End If
                flagElabora = False
                ScriviMsgThreadOut("")
            Else
                SegnaRecordBad(idRec, "ERROR: " & BBL.GetResource("QARTestErrWrite"))
                ScriviMsgThreadOut(dataOraUTC & " -> " & call_ & " : " & BBL.GetResource("QARTestNoSalvato"))
                flagElabora = False
            End If


        Catch ex As Exception
            ' An unexpected error leaves RISULTATO as it was. A row not yet stamped stays pending
            ' and is tried again on a later cycle.
            ScriviMsgThreadOut(BBL.GetResource("QARTestErrWrite") & " " & ex.Message)
            flagElabora = False

        End Try
    End Sub
    ''' <summary>
    ''' Maps the band name sent by the contest program to the log's band through the BandConvert
    ''' section of the ini, keyed by the trimmed upper-case name. Blank input or a missing key gives
    ''' an empty string, which ElaboraQSO reports as BAND ERROR. If reading the ini throws, the
    ''' input is returned unchanged.
    ''' </summary>
    Private Function ConvertiBanda(QARbanda As String) As String
        Dim strConv As String
        Try
            If String.IsNullOrWhiteSpace(QARbanda) Then Return ""
            strConv = QARbanda.Trim.ToUpper
            Dim banda As String = LeggeFileIniGenerico(qarTestIni, "BandConvert", strConv)

            If Not String.IsNullOrWhiteSpace(banda) Then
                strConv = banda
            Else
                strConv = String.Empty
            End If
            Return strConv
        Catch ex As Exception
            Return QARbanda
        End Try
    End Function
    ''' <summary>
    ''' Chooses between the received frequency and the value from BBL.CorrectFrequency for this mode
    ''' and band. The received value is kept when both map to the same band, or to different known
    ''' bands. The corrected value is used only when the received one maps to '?' or to an empty
    ''' band. On any error fr is returned unchanged.
    ''' </summary>
    Private Function CorreggiFrequenza(fr As String, modo As String, banda As String) As String
        Dim frOk As String

        Try
            frOk = fr
            Dim freqCorr As String = BBL.FrequencyToString(BBL.CorrectFrequency(fr, modo, banda).ToString)
            Dim frneww As String = BBL.FrequencyToString(fr)
            ' Val reads the leading number with a dot as the decimal separator whatever the
            ' culture, which is why ElaboraQSO formats the frequency with a dot.
            Dim fr_band As String = BBL.FreqToBand(Val(freqCorr))

            Dim band_old As String = BBL.FreqToBand(Val(fr))

            If fr_band = band_old Then
                frOk = frneww
            ElseIf band_old = "?" Or band_old = "" Then
                frOk = freqCorr
            Else
                frOk = frneww
            End If
            Return frOk
        Catch ex As Exception
            Return fr
        End Try

    End Function
    ''' <summary>
    ''' Sets QRB to the distance returned for the contact's locator. Locators shorter than 4
    ''' characters leave QRB at 0.
    ''' </summary>
    Private Sub CalcolaQRB(ByRef sqso As QSOLOG)
        Dim Rit As DIST_AZIMUTH
        Dim loc As String

        If sqso.LOCATOR.Length < 4 Then Exit Sub
        loc = sqso.LOCATOR

        Rit = BBL.LocatorToBearingShort(loc, "")
        sqso.QRB = Rit.Dist


    End Sub
    ''' <summary>
    ''' Puts a QSOLOG into the state of a new contact for the log ParLog. Numeric fields are set to
    ''' 0, QSL flags to 'N' (sent status from BBL.QslsDefault), dates to 1/1/1900 and text fields to
    ''' empty. REF_MyAWD is created only when it is Nothing; an existing list is kept as it is.
    ''' ByRef lets the changes reach the caller even if QSOLOG is a value type.
    ''' </summary>
    Public Sub ClearQSO(ByRef ParQso As QSOLOG, ByVal ParLog As VISTALOG)

        ParQso.ID = 0

        ParQso.MyLocator = ParLog.LOCATOR
        ParQso.MYCALL = ParLog.MYCALL
        ParQso.LOGNAME = ParLog.LOGNAME
        ' The operator defaults to the log's own call; ElaboraQSO overwrites it with the received
        ' operator when one is present.
        ParQso.Operatore = ParLog.MYCALL
        ParQso.CALLSIGN = String.Empty
        ParQso.CALLSIGN2 = String.Empty
        ParQso.DATAUTC_ON = #1/1/1900#
        ParQso.DATAUTC_OFF = #1/1/1900#
        ParQso.MODO = String.Empty
        ParQso.BANDA = String.Empty
        ParQso.QTH = String.Empty
        ParQso.DXCC = String.Empty
        ParQso.CODEDXCC = 0
        ParQso.WAC = String.Empty
        ParQso.WAZ = 0
        ParQso.ITU = 0
        ParQso.NAMEOM = String.Empty

        ParQso.WPX = String.Empty
        ParQso.QSLs = BBL.QslsDefault
        ParQso.QSLr = "N"
        ParQso.DateQSLr = #1/1/1900#
        ParQso.DateQSLs = #1/1/1900#
        ParQso.eQslr = "N"
        ParQso.eQsls = "N"
        ParQso.LotwQslr = "N"
        ParQso.LotwQsls = "N"
        ParQso.ClubLogQslr = "N"
        ParQso.RSTr = String.Empty
        ParQso.RSTs = String.Empty
        ParQso.Hrdnet = "N"
        ParQso.ENZOLOG = "N"
        ParQso.CLUBLOG = "N"
        ParQso.EURA = String.Empty
        ParQso.ID_PFX = String.Empty
        ParQso.LOCATOR = String.Empty
        ParQso.QSL_MANAGER = String.Empty
        ParQso.COMMENT = String.Empty
        ParQso.PROPAGAZIONE = String.Empty
        ParQso.QRB = 0
        ParQso.FREQ = String.Empty
        ParQso.PWR = String.Empty
        ParQso.SATNAME = String.Empty
        ParQso.SATMODE = String.Empty
        ParQso.ISLAND_ID = String.Empty
        ParQso.TIPO_LOG = ParLog.TIPOLOG
        ParQso.IOTA_REF = String.Empty
        ParQso.IOTA_GROUP = String.Empty

        If ParQso.REF_MyAWD Is Nothing Then
            ParQso.REF_MyAWD = New List(Of MY_AWARD)
        End If
        ParQso.REF_AWD.CCA = String.Empty
        ParQso.REF_AWD.COUNTY = String.Empty

        ParQso.REF_AWD.CORA = String.Empty
        ParQso.REF_AWD.DAI = String.Empty
        ParQso.REF_AWD.DDFM = String.Empty
        ParQso.REF_AWD.DLI = String.Empty
        ParQso.REF_AWD.DOK = String.Empty
        ParQso.REF_AWD.DPF = String.Empty
        ParQso.REF_AWD.H26 = String.Empty
        ParQso.REF_AWD.IIA = String.Empty

        ParQso.REF_AWD.IOCA = String.Empty
        ParQso.REF_AWD.JCC = String.Empty
        ParQso.REF_AWD.JCG = String.Empty
        ParQso.REF_AWD.MIA = String.Empty
        ParQso.REF_AWD.OBLAST = String.Empty
        ParQso.REF_AWD.RDA = String.Empty
        ParQso.REF_AWD.WAIP = String.Empty
        ParQso.REF_AWD.WAJA = String.Empty
        ParQso.REF_AWD.WAS = String.Empty
        ParQso.REF_AWD.WAU = String.Empty
        ParQso.REF_AWD.URDA = String.Empty

        ParQso.REF_AWD.DCI = String.Empty
        ParQso.REF_AWD.POLSKA = String.Empty
        ParQso.REF_AWD.SP_POWIAT = String.Empty
        ParQso.REF_AWD.C19D = String.Empty
        ParQso.REF_AWD.TRA = String.Empty
        ParQso.REF_AWD.WACE = String.Empty
        ParQso.REF_AWD.WABRA = String.Empty
        ParQso.REF_AWD.WAHUC = String.Empty
        ParQso.REF_AWD.CCC = String.Empty
        ParQso.REF_AWD.CDM = String.Empty
        ParQso.REF_AWD.IOSA = String.Empty
        ParQso.REF_AWD.LIGHTHOUSES = String.Empty
        ParQso.REF_AWD.TPEA = String.Empty
        ParQso.REF_AWD.WASL = String.Empty
        ParQso.REF_AWD.DCS = String.Empty
        ParQso.REF_AWD.DCIN = String.Empty
        ParQso.REF_AWD.BCA = String.Empty
        ParQso.REF_AWD.DCE = String.Empty

        ParQso.REF_AWD.DIE = String.Empty
        ParQso.REF_AWD.DME = String.Empty

        ParQso.REF_AWD.DFCF = String.Empty
        ParQso.REF_AWD.DIEI = String.Empty
        ParQso.REF_AWD.DIA = String.Empty
        ParQso.REF_AWD.GIA = String.Empty
        ParQso.REF_AWD.DIFM = String.Empty
        ParQso.REF_AWD.CANADAWARD = String.Empty
        ParQso.REF_AWD.CISA = String.Empty
        ParQso.REF_AWD.USISL = String.Empty
        ParQso.REF_AWD.GCOTA = String.Empty
        ParQso.REF_AWD.CASHOTA = String.Empty
        ParQso.REF_AWD.COTA_RUSSIA = String.Empty
        ParQso.REF_AWD.WABP = String.Empty
        ParQso.REF_AWD.RAAG = String.Empty
        ParQso.REF_AWD.WAB_SQ = String.Empty
        ParQso.REF_AWD.WAB_LARGE_SQ = String.Empty
        ParQso.REF_AWD.WAB_ISLANDS = String.Empty
        ParQso.REF_AWD.WAB_BOOK_NR = String.Empty
        ParQso.REF_AWD.WAB_CHANNEL_ISL = String.Empty
        ParQso.REF_AWD.WAB_OVERSEAS_BH = String.Empty
        ParQso.REF_AWD.WAB_DX = String.Empty
        ParQso.REF_AWD.WFF = String.Empty
        ParQso.REF_AWD.WALA = String.Empty
        ParQso.REF_AWD.WANCA = String.Empty
        ParQso.REF_AWD.HOLYLAND = String.Empty
        ParQso.REF_AWD.WASA = String.Empty
        ParQso.REF_AWD.SCA = String.Empty
        ParQso.REF_AWD.IFFA = String.Empty
        ParQso.REF_AWD.DMI = String.Empty
        ParQso.REF_AWD.EURA = String.Empty
        ParQso.REF_AWD.WLOTA = String.Empty
        ParQso.REF_AWD.SCOTIA = String.Empty
        ParQso.REF_AWD.SOTA = String.Empty
        ParQso.REF_AWD.JIA = String.Empty
        ParQso.REF_AWD.RRA = String.Empty
        ParQso.REF_AWD.PIP_PORTUGAL = String.Empty
        ParQso.REF_AWD.DIP = String.Empty
        ParQso.REF_AWD.DIFO = String.Empty
        ParQso.REF_AWD.SPIA = String.Empty
        ParQso.REF_AWD.ATDA = String.Empty
        ParQso.REF_AWD.ROMANIA = String.Empty
        ParQso.REF_AWD.DAV = String.Empty
        ParQso.REF_AWD.WVA = String.Empty
        ParQso.REF_AWD.DAS = String.Empty
        ParQso.REF_AWD.DAIN = String.Empty
        ParQso.REF_AWD.PGA = String.Empty
        ParQso.REF_AWD.GIOTA = String.Empty
        ParQso.REF_AWD.DVGE = String.Empty
        ParQso.REF_AWD.WCA = String.Empty
        ParQso.REF_AWD.OK_COUNTIES_AWARD = String.Empty
        ParQso.REF_AWD.SLOVENSKO = String.Empty
        ParQso.REF_AWD.COTA_9A = String.Empty
        ParQso.REF_AWD.CCA_OK = String.Empty
        ParQso.REF_AWD.SCA_OM = String.Empty
        ParQso.REF_AWD.S5_WCA = String.Empty
        ParQso.REF_AWD.ZWP = String.Empty
        ParQso.REF_AWD.RHO = String.Empty
        ParQso.REF_AWD.COTA_YL = String.Empty
        ParQso.REF_AWD.DCFP = String.Empty
        ParQso.REF_AWD.DMHP = String.Empty
        ParQso.REF_AWD.IDES = String.Empty
        ParQso.REF_AWD.ASC_AWARD = String.Empty
        ParQso.REF_AWD.IIA_NEW = String.Empty
        ParQso.REF_AWD.LDK = String.Empty
        ParQso.REF_AWD.DMF = String.Empty
        ParQso.REF_AWD.DPI = String.Empty
        ParQso.REF_AWD.WHSA = String.Empty
        ParQso.REF_AWD.WAIL = String.Empty
        ParQso.REF_AWD.DIA_IT = String.Empty
        ParQso.REF_AWD.DVR = String.Empty
        ParQso.REF_AWD.DEE = String.Empty
        ParQso.REF_AWD.EUCC = String.Empty

    End Sub

    ''' <summary>
    ''' Returns the default power from the main ini for the mode. SSB uses the phone key, RTTY and
    ''' CW have their own keys, and every other mode uses the digital key. An empty ini value gives
    ''' an empty string.
    ''' </summary>
    Function FindPowerDefault(modo As String) As String

        Dim strPower As String = ""
        Select Case modo
            Case "SSB"
                If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrPhone") <> "" Then
                    strPower = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrPhone")

                End If
            Case "RTTY"
                If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrRTTY") <> "" Then
                    strPower = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrRTTY")
                End If
            Case "CW"
                If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrCW") <> "" Then
                    strPower = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrCW")
                End If
            Case Else
                If LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrDigi") <> "" Then
                    strPower = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrDigi")
                End If

        End Select
        Return strPower
    End Function
    ''' <summary>
    ''' Like the two wrappers below, it ignores upload errors so they cannot interrupt the
    ''' processing of a QSO.
    ''' </summary>
    Private Sub InviaQsoClubLog(ParQso As QSOLOG)

        Try
            ClassWeb.InvioDatiCLUBLOG(ParQso)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InviaQsoAlravioLog(ParQso As QSOLOG)
        Try
            ClassWeb.InvioDatiQRZLOG(ParQso)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InviaQsoHrdNet(ParQso As QSOLOG)
        Try
            ClassWeb.InvioDatiHRDLOG(ParQso, False)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks in the main log table mylog for this log's call and log name with the same DXCC code,
    ''' call, mode and band, and a DATAUTC in the same minute. A match returns 'DUPE', no match
    ''' returns '', and an error returns the exception text. It uses BBL's own connection, which is
    ''' closed at the end, not objconDB.
    ''' </summary>
    Public Function CheckDoubleQso(callsign As String, modo As String, banda As String, dxcc As Int16, dataora As Date) As String
        Dim result As String = ""
        Try

            Dim Sql As String = ""
            Dim myreader As Data.OleDb.OleDbDataReader = Nothing

            Sql = "SELECT callsign FROM mylog WHERE"
            ' Text values go through CTsql before being joined into the SQL; dxcc and the date
            ' parts are numbers and are placed directly.
            Sql = Sql & " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            Sql = Sql & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND"

            Sql = Sql & " codeDXCC=" & dxcc & " AND"
            Sql = Sql & " CALLSIGN=" & CTsql(callsign) & " AND"
            Sql = Sql & " MODO=" & CTsql(modo) & " AND"
            Sql = Sql & " BANDA=" & CTsql(banda) & " AND"
            ' Matches on year, month, day, hour and minute. A QSO at 12:34:59 is a dupe of one
            ' logged at 12:34:05, but not of one at 12:35:00.
            Sql = Sql & $" Year(DATAUTC) = {dataora.Year} AND Month(DATAUTC) = {dataora.Month} AND Day(DATAUTC) = {dataora.Day} AND Hour(DATAUTC) = {dataora.Hour} AND Minute(DATAUTC) = {dataora.Minute};"


            If BBL.OpenReaderOnDataBase(Sql, myreader) = SqlState.ExecSqlOK Then
                If myreader.HasRows Then
                    result = "DUPE"
                End If
                myreader.Close()
            End If
            myreader = Nothing


        Catch ex As Exception
            result = ex.Message
        End Try
        BBL.CloseDBLog()
        Return result
    End Function

    ''' <summary>
    ''' Looks up the callsign's DXCC entities at the QSO date and keeps the first in nDxcc. It
    ''' returns '' for a single valid entity, and 'NO DXCC' when none is found or its code is 0. It
    ''' returns 'MULTI DXCC' when there are several (checked before the deleted mark), 'DXCC
    ''' DELETED' when the entity is marked '*', and the exception text on error.
    ''' </summary>
    Private Function TextCallDxcc(callsign As String, dataora As Date) As String
        Try

            Dim listaDxcc As List(Of ClassDXCC.DXCC)

            listaDxcc = BBL.ObjDxcc.GetDXCC_Info(callsign, dataora)
            If listaDxcc.Count > 0 Then
                nDxcc = listaDxcc(0)
                If nDxcc.CODEDXCC = 0 Then
                    ScriviMsgThreadOut(callsign & " -> " & BBL.GetResource("String7"))
                    Return "NO DXCC"
                Else
                    If listaDxcc.Count > 1 Then Return "MULTI DXCC"
                End If
            Else
                ScriviMsgThreadOut(callsign & " -> " & BBL.GetResource("String7"))
                Return "NO DXCC"
            End If

            listaDxcc = Nothing
            If nDxcc.DELETED = "*" Then
                ScriviMsgThreadOut(callsign & " -> " & BBL.GetResource("String8"))
                Return "DXCC DELETED"
            End If

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner text of the first element with this name anywhere in the document, or ''
    ''' when there is none. The name is inserted into the XPath, so it must be a valid element name.
    ''' </summary>
    Public Function GetValueFromXml(xmlDoc As XmlDocument, elementName As String) As String
        Dim node As XmlNode = xmlDoc.SelectSingleNode($"//{elementName}")
        If node IsNot Nothing Then
            Return node.InnerText
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Cancel is set to True first, so the grid never removes the row itself. When stopped and
    ''' confirmed, the selected row's buffer record is deleted by ID and the grid is reloaded from
    ''' the table; while started, nothing is deleted.
    ''' </summary>
    Private Sub grdView1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles grdView1.UserDeletingRow
        e.Cancel = True
        If Not started Then
            If MessageBox.Show(BBL.GetResource("QARTestEliminaQSO"), "QARTest Interface - " & BBL.GetResource("String37"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
            Try
                Dim id As Integer
                ' ID is the buffer's AUTOINCREMENT key, carried as the last grid column.
                id = Convert.ToInt32(grdView1.SelectedRows(0).Cells("ID").Value)
                CancellaRecord(id)

                LoadGrid()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes one buffer row by its ID. Errors are ignored, and an ID that no longer exists
    ''' deletes nothing.
    ''' </summary>
    Private Sub CancellaRecord(id As Integer)
        Try

            Dim sqlDel = $"DELETE FROM {tableName} WHERE ID={id}"

            ExecSqlOnDBLog(sqlDel)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stamps a result text on a row. This removes the row from the pending set read by
    ''' LeggiTabellaQsoDaInviare and colours it in the grid. The text is bound as a parameter, while
    ''' the Integer ID is written into the SQL.
    ''' </summary>
    Private Sub SegnaRecordBad(id As Integer, res As String)
        Try

            Dim sqlUpd = $"UPDATE {tableName} SET RISULTATO=? WHERE ID={id}"

            ExecSqlOnDBLog(sqlUpd, res)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Colours each row by its RESULT text. Text containing 'ERROR' is yellow (e.g. 'BAND ERROR',
    ''' 'ERROR: DUPE'), other text is lime (e.g. 'CHECK REF', 'eQSL NOT SEND'), and pending rows
    ''' keep the grid's default colour.
    ''' </summary>
    Private Sub grdView1_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles grdView1.RowPrePaint
        Dim row As DataGridViewRow = grdView1.Rows(e.RowIndex)

        ' Ottieni il valore della colonna "RESULT" per la riga corrente
        Dim rValue As String = row.Cells("RESULT").Value.ToString()

        ' Controlla il valore e cambia il colore di sfondo
        If Not String.IsNullOrWhiteSpace(rValue) Then
            If rValue.Contains("ERROR") Then
                row.DefaultCellStyle.BackColor = Color.Yellow
            Else
                row.DefaultCellStyle.BackColor = Color.Lime
            End If
        Else
            row.DefaultCellStyle.BackColor = grdView1.DefaultCellStyle.BackColor
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, empties the whole buffer, including pending rows that were never written
    ''' to the log; the button is disabled while started.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        If MessageBox.Show(BBL.GetResource("QARTestSvuotaBuffer"), "QARTest Interface", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        Dim sqlDel = $"DELETE FROM {tableName} WHERE 1=1"

        ExecSqlOnDBLog(sqlDel)
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Lets through only digits and control keys such as Backspace; pasted text is not filtered
    ''' here.
    ''' </summary>
    Private Sub txtDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDelay.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPort.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles receive-only mode. Stopping restores the grid and reloads it so the stored rows
    ''' appear. Starting hides the grid and disables Start, because neither the send thread nor the
    ''' timer runs in this mode.
    ''' </summary>
    Private Sub btnCaricaTutto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaricaTutto.Click
        If flagCaricaTutto Then
            FermaCaricaTutto()

            btnStart.Enabled = True
            grdView1.Visible = True
            ScriviMsgThreadOut("")
            LoadGrid()
            btnCaricaTutto.Text = BBL.GetResource("QARTestLoadFull")
            flagCaricaTutto = False
            ScriviMsgThread("")
            Exit Sub
        End If
        Dim port = txtPort.Text
        CaricaTuttoIlLog(port)
        ' CaricaTuttoIlLog clears flagCaricaTutto when the socket cannot be opened.
        If Not flagCaricaTutto Then Exit Sub
        btnStart.Enabled = False
        grdView1.Visible = False
        btnCaricaTutto.Text = BBL.GetResource("QARTestStop")
        ScriviMsgThreadOut(BBL.GetResource("QARTestFermaTutto"))


    End Sub
    ''' <summary>
    ''' Receive-only start. flagElabora is left True and no send thread or timer is created, so
    ''' datagrams are just stored as pending rows for a later normal Start. flagRiceve False lets
    ''' ReceiveData accept datagrams at once.
    ''' </summary>
    Private Sub CaricaTuttoIlLog(port As Integer)
        Try
            flagCaricaTutto = True
            flagElabora = True
            flagRiceve = False
            udpClient = New UdpClient(port)
            receiveThread = New Thread(New ThreadStart(AddressOf ReceiveData))

            receiveThread.Start()

            If Owner IsNot Nothing AndAlso TypeOf Owner Is Form Then
                Owner.Hide()
            End If


        Catch ex As Exception
            flagCaricaTutto = False
            ScriviMsgThread(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stops receive-only mode the same way Ferma stops the receive side, but without reloading the
    ''' main log, which this mode never writes.
    ''' </summary>
    Private Sub FermaCaricaTutto()
        Try

            flagElabora = True
            flagRiceve = True

            If udpClient IsNot Nothing Then udpClient.Close()
            If receiveThread IsNot Nothing AndAlso receiveThread.IsAlive Then
                receiveThread.Abort()
                CloseDBLog()
            End If

            If Owner IsNot Nothing AndAlso TypeOf Owner Is Form Then
                Owner.Show()
            End If

        Catch ex As Exception
        End Try
        ScriviMsgThreadOut("")
    End Sub
    ''' <summary>
    ''' Requires at least 6 characters when the box is left and keeps focus there otherwise. An
    ''' accepted value is trimmed, upper-cased and stored in strMyLocator, which Load uses the next
    ''' time the box starts empty.
    ''' </summary>
    Private Sub TxtMyLocator_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMyLocator.Leave
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Or TxtMyLocator.Text.Length < 6 Then
            MsgBox(BBL.GetResource("NoMyWWL"), MsgBoxStyle.Critical)
            TxtMyLocator.Focus()
            Exit Sub
        Else
            TxtMyLocator.Text = TxtMyLocator.Text.Trim.ToUpper
            strMyLocator = TxtMyLocator.Text
        End If
    End Sub
    ''' <summary>
    ''' Keeps the delete image column out of any selection, so clicks there act only as a delete
    ''' button.
    ''' </summary>
    Private Sub grdView1_SelectionChanged(sender As Object, e As EventArgs) Handles grdView1.SelectionChanged
        For Each cell As DataGridViewCell In grdView1.SelectedCells
            If cell.ColumnIndex = 0 Then
                cell.Selected = False ' Deseleziona la cella nella colonna dell'immagine
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the hand cursor only over data cells of the delete column; row index -1 is the header
    ''' row.
    ''' </summary>
    Private Sub grdView1_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdView1.CellMouseEnter
        ' Controlla se il mouse è sulla colonna dell'immagine
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            grdView1.Cursor = Cursors.Hand ' Impostazione del cursore per riflettere l'hovering sull'immagine
        Else
            grdView1.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' When stopped and confirmed, deletes the clicked row's buffer record and removes the row from
    ''' the grid directly instead of reloading it. While started, the click does nothing.
    ''' </summary>
    Private Sub grdView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdView1.CellContentClick
        If e.ColumnIndex = grdView1.Columns("imgDelete").Index AndAlso e.RowIndex >= 0 Then
            ' Clic sull'immagine di eliminazione
            Dim id As Integer = Convert.ToInt32(grdView1.Rows(e.RowIndex).Cells("ID").Value)
            If Not started Then
                If MessageBox.Show(BBL.GetResource("QARTestEliminaQSO"), "QARTest Interface - " & BBL.GetResource("String37"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If

                CancellaRecord(id)
                grdView1.Rows.RemoveAt(e.RowIndex)
            End If

        End If
    End Sub

End Class
