' Runs the program's main window: it restores the saved layout, creates the shared ClassBBlogger
' instance in BBL, and then finishes startup in TimerStart_Tick, where the operator is checked,
' the cluster and terminal controls are built and the last log is reopened. Settings are read and
' written through LeggeFileIniBBlogger and ScriviFileIniBBlogger. The shared MyLogger, Cluster and
' Terminale controls are disposed and recreated whenever a log is opened or a feature is switched
' on or off. Most menu handlers close the QSO window and open a dialog, and function keys and Ctrl
' or Alt combinations are routed to the logger, the cluster or the terminal. CAT helpers are
' started, retried by CatTimer and remembered in the settings, while a background thread checks
' for updates and shows its result on the UI thread.
Imports BBlogger.ClassBBlogger
Imports BBlogger.CATbkt

Public Class FormBase
    ''' <summary>
    ''' Set once SendInfoToWeb has run, so the start message is sent and the UpdateInfo handler is
    ''' attached only once per session, however many logs are opened.
    ''' </summary>
    Dim infoInviate As Boolean
    ''' <summary>
    ''' One flag per CAT helper. Each OpenCAT function clears all five flags and then sets its own
    ''' once it has started or found its helper. CatTimer_Tick retries the opener whose flag is set,
    ''' testing them in the order multi, 706, 7000, 7100, 7300.
    ''' </summary>
    Dim varCatBKTmulti As Boolean
    Dim varCatBKT706 As Boolean
    Dim varCatBKT7000 As Boolean
    Dim varCatBKT7100 As Boolean
    Dim varCatBKT7300 As Boolean
    ''' <summary>
    ''' Background thread created by CheckForUpdateAsync; FermaUpdateThread checks it to stop the
    ''' update check.
    ''' </summary>
    Private updateThread As Threading.Thread

    ''' <summary>
    ''' Runs on every close request. When ChiudiSubito is set (a restart from ScegliunLog, or a
    ''' second pass during Application.Exit), it only stops the DB check and lets the close go
    ''' ahead. Otherwise it asks for confirmation, saves the layout, closes the log databases and
    ''' any open CALLBOOK connections, offers a backup and exits the application. If any step
    ''' throws, the remaining steps are skipped and the close continues.
    ''' </summary>
    Private Sub FormBaseFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'qui la gestione della chiusura del programma 
        If ChiudiSubito Then
            ' chiude il check DB 
            BBL.TerminaCheckDB()
            Exit Sub
        End If
        ' During a backup or restore both questions are skipped, so the close cannot be cancelled
        ' and no new backup is offered.
        If Not BackupRestoreInCorso Then
            Dim risp As Integer = MsgBox(BBL.GetResource("String78"), vbYesNo)
            If risp = vbNo Then
                ' Answering No cancels the close and leaves the program running unchanged.
                e.Cancel = True
                Exit Sub
            End If
        End If

        Try
            ' Size and position are saved only when the window is not minimized. A minimized
            ' window reports a negative position, which FormBase_Load would reject on the next
            ' start.
            If Me.WindowState <> FormWindowState.Minimized Then 'salva posizione form
                ScriviFileIniBBlogger("MainConfiguration", "MainFormSize", Me.Size.Width.ToString & "," & Me.Size.Height.ToString)
                ScriviFileIniBBlogger("MainConfiguration", "MainFormLoc", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
            End If
            ScriviFileIniBBlogger("MainConfiguration", "MainSplitterDistance", SplitContainer1.SplitterDistance.ToString)
            ' The log database and the cluster's log database are closed first. Each CALLBOOK
            ' connection is closed only if it exists and is open.
            BBL.CloseDBLog()
            'chiude il database log cluster 
            If Cluster IsNot Nothing Then
                Cluster.CloseDBLogCluster()
            End If

            If BBL.CALLBOOK_IK1MTT IsNot Nothing Then
                If BBL.CALLBOOK_IK1MTT.State = ConnectionState.Open Then
                    BBL.CALLBOOK_IK1MTT.Close()
                End If
            End If
            If BBL.CALLBOOK_RADAMATO IsNot Nothing Then
                If BBL.CALLBOOK_RADAMATO.State = ConnectionState.Open Then
                    BBL.CALLBOOK_RADAMATO.Close()
                End If
            End If

            ' The backup is offered only after the databases above have been closed.
            If Not BackupRestoreInCorso Then
                Dim risp As Integer = MsgBox(BBL.GetResource("String13"), vbYesNo)
                If risp = vbYes Then
                    Me.Cursor = Cursors.WaitCursor
                    ArchivioBackUp(False)
                End If
            End If
            ' Set before Application.Exit so that any FormClosing raised again while the
            ' application exits takes the early path at the top of this method and does not ask a
            ' second time.
            ChiudiSubito = True
            Threading.Thread.Sleep(1000)
            ' chiude il check DB 
            BBL.TerminaCheckDB()
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Restores the title, position, size and splitter from the settings, then creates BBL and
    ''' hands the rest of startup to TimerStart. All the layout steps share one Try: a value that is
    ''' not numeric or is outside Short range throws and skips the remaining layout steps, but BBL
    ''' creation and everything after it still run. MenuStrip and the split container stay disabled
    ''' until TimerStart_Tick enables them.
    ''' </summary>
    Private Sub FormBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' When a restart is already under way, Exit Sub leaves the whole method, so BBL is not
            ' created and no timer, CAT helper or update check is started.
            If ChiudiSubito Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            SplitContainer1.Enabled = False
            MenuStrip.Enabled = False
            ' A saved database path is appended to the title after a dash. An empty setting leaves
            ' only the version and trademark.
            Dim nomedb As String = LeggeFileIniBBlogger("MainConfiguration", "MainDBPath")
            If Not String.IsNullOrWhiteSpace(nomedb) Then
                nomedb = " - " & nomedb
            Else
                nomedb = ""
            End If
            Me.Text = "BBLogger Ver. " & My.Application.Info.Version.ToString & " " & My.Application.Info.Trademark.ToString & nomedb
            Dim x, y As Short
            'Set up the form location
            Dim splS() As String = LeggeFileIniBBlogger("MainConfiguration", "MainFormLoc").Split(","c)
            If splS.Length = 2 Then
                x = CShort(splS(0))
                y = CShort(splS(1))
                Me.Location = New Point(x, y)
            Else
                'Start in the center of the screen
                Me.StartPosition = FormStartPosition.CenterScreen
            End If
            'Set up the form size
            splS = Nothing
            splS = LeggeFileIniBBlogger("MainConfiguration", "MainFormSize").Split(","c)
            If splS.Length = 2 Then
                x = CShort(splS(0))
                y = CShort(splS(1))
                Me.Size = New Size(x, y)
            End If
            ' Rejects layouts that would hide the window. A width under 200, a height under 50, or
            ' a negative X or Y (such as a saved 150,40 size or the -32000 position of a minimized
            ' window) resets the window to 600 by 300 at (300,150) and starts it maximized.
            If Me.Size.Width < 200 Or Me.Size.Height < 50 Or Me.Location.X < 0 Or Me.Location.Y < 0 Then
                Me.Size = New Size(600, 300)
                Me.Location = New Point(300, 150)
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.WindowState = FormWindowState.Maximized
            End If
            splS = Nothing
            ' Val returns 0 for a missing or non-numeric value, so the designer's splitter
            ' distance is kept unless a positive number was saved.
            x = CShort(Val(LeggeFileIniBBlogger("MainConfiguration", "MainSplitterDistance")))
            If x > 0 Then
                SplitContainer1.SplitterDistance = x
            End If
        Catch ex As Exception

        End Try
        ' BBL must exist before LoadLanguage and the timer, because both read resources and data
        ' through it. ReloadMyLog lets BBL ask this form to reopen a log by name through ApriLog.
        BBL = New ClassBBlogger
        AddHandler BBL.ReloadMyLog, AddressOf ApriLog
        ' Turns off the check that raises an exception when a control is accessed from a thread
        ' other than the one that created it.
        Control.CheckForIllegalCrossThreadCalls = False
        LoadLanguage()
        ' The rest of startup runs in TimerStart_Tick, after this handler has returned and the
        ' form can be shown.
        TimerStart.Start()
        Dim cat As String = ""
        cat = LeggeFileIniBBlogger("MainConfiguration", "CAT")
        ' Reconnects the CAT helper that AvviaCat saved on the previous run; an empty value starts
        ' nothing.
        AvviaCatStart(cat)

        CheckForUpdateAsync()
    End Sub

    ''' <summary>
    ''' Ticks the menu item for the saved key before calling AvviaCat, because AvviaCat reads that
    ''' Checked state as the request: checked starts the helper, unchecked stops it. An unknown key
    ''' ticks nothing and matches no case in AvviaCat, so the saved CAT setting is cleared.
    ''' </summary>
    Private Sub AvviaCatStart(cat As String)
        If Not String.IsNullOrWhiteSpace(cat) Then
            Select Case cat
                Case "ic7000bkt"
                    MenuCATic7000.Checked = True
                Case "ic7300bkt"
                    MenuCATic7300.Checked = True
                Case "ic706_bkt"
                    MenuCATic706.Checked = True
                Case "ic7100bkt"
                    MenuCATic7100.Checked = True
                Case "CatBkt"
                    MenuCatMulti.Checked = True
            End Select
            AvviaCat(cat)
        End If

    End Sub
    ''' <summary>
    ''' Sets the menu captions from BBL's string resources. It is called at load and again after the
    ''' options and operator dialogs, either of which may change the language.
    ''' </summary>
    Private Sub LoadLanguage()
        MenuDelUser.Text = BBL.GetResource("String106")
        MenuNewOM.Text = BBL.GetResource("String104")
        MenuDatiOM.Text = BBL.GetResource("String105")
        MenuNuovoLog.Text = BBL.GetResource("String107")
        MenuApriLog.Text = BBL.GetResource("String108")
        MenuModificaLog.Text = BBL.GetResource("String109")
        MenuCancellaLog.Text = BBL.GetResource("String110")
        CreaLOGFiltrato.Text = BBL.GetResource("String111")
        ToolOption.Text = BBL.GetResource("String112")
        MenuOptions.Text = BBL.GetResource("String113")
        MenuStampe.Text = BBL.GetResource("MenuStampe")
        StampaLog.Text = BBL.GetResource("String117")
        PrintLabels.Text = BBL.GetResource("String118")
        Dbview.Text = BBL.GetResource("String115")
        PrintQsl.Text = BBL.GetResource("String119")
        MenuUpdate.Text = BBL.GetResource("String122")
        TollNewMyAward.Text = BBL.GetResource("NuovoAward")

        CheckBBLoggerUpdateToolStripMenuItem.Text = BBL.GetResource("UpdateCerca")
    End Sub
    ''' <summary>
    ''' Stores the item's current Checked state as 1 or 0 in the terminal's own settings file.
    ''' LoadbbTERM then rebuilds the terminal tab from that stored value.
    ''' </summary>
    Private Sub MenuBBTerm_Click(sender As Object, e As EventArgs) Handles MenuBBTerm.Click
        ScriviFileIniBBTerm("MainConfiguration", "BBTermActive", CStr(IIf(MenuBBTerm.Checked, 1, 0)))
        LoadbbTERM()
    End Sub
    ''' <summary>
    ''' Same pattern as MenuBBTerm_Click, but for the cluster panel, stored in the logger's settings
    ''' under ClusterConfiguration.
    ''' </summary>
    Private Sub MenuCluster_Click(sender As Object, e As EventArgs) Handles MenuCluster.Click
        ScriviFileIniBBlogger("ClusterConfiguration", "BBCluster", CStr(IIf(MenuCluster.Checked, 1, 0)))
        LoadCLUSTER()
    End Sub
    ''' <summary>
    ''' Reads the cluster setting, discards any existing cluster control, and then either creates a
    ''' fresh one in the left panel or collapses the panel. Removing and disposing first keeps
    ''' repeated calls from stacking a second control in the panel.
    ''' </summary>
    Private Sub LoadCLUSTER()
        Try


            If LeggeFileIniBBlogger("ClusterConfiguration", "BBCluster") = "" Then
                ' A missing setting counts as enabled; any stored number other than 0 also counts
                ' as enabled through CBool.
                MenuCluster.Checked = True
            Else
                MenuCluster.Checked = CBool(Val(LeggeFileIniBBlogger("ClusterConfiguration", "BBCluster")))
            End If

            If Cluster IsNot Nothing Then
                SplitContainer1.Panel1.Controls.Remove(Cluster)
                Cluster.Dispose()
                Cluster = Nothing
            End If
            If MenuCluster.Checked Then
                Cluster = New UCcluster
                AddHandler Cluster.ClusterChiuso, AddressOf FormClusterClose
                SplitContainer1.Panel1Collapsed = False
                Cluster.Dock = DockStyle.Fill
                SplitContainer1.Panel1.Controls.Add(Cluster)
                ' SplitterCluster sets the splitter inside the cluster control. A missing value
                ' gives 0, which keeps the control's own layout.
                Dim splitterdistance As Short = CShort(Val(LeggeFileIniBBlogger("MainConfiguration", "SplitterCluster")))
                If splitterdistance > 0 Then
                    Cluster.SplitContainer1.SplitterDistance = splitterdistance
                End If
            Else
                SplitContainer1.Panel1Collapsed = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Terminal counterpart of LoadCLUSTER, with the same rule that a missing setting means
    ''' enabled. The terminal lives in its own tab page named BBT on Tab2, and that page is removed
    ''' and rebuilt on every call.
    ''' </summary>
    Private Sub LoadbbTERM()
        Try


            If LeggeFileIniBBTerm("MainConfiguration", "BBtermActive") = "" Then
                MenuBBTerm.Checked = True
            Else
                MenuBBTerm.Checked = CBool(Val(LeggeFileIniBBTerm("MainConfiguration", "BBtermActive")))
            End If

            If Terminale IsNot Nothing Then
                ' Only the first page named BBT is removed; the loop stops there.
                For Each t As TabPage In Tab2.TabPages
                    If t.Name = "BBT" Then
                        Tab2.Controls.Remove(t)
                        Exit For
                    End If
                Next
                Terminale.Dispose()
                Terminale = Nothing
            End If
            If MenuBBTerm.Checked Then
                Terminale = New UCbbterm
                AddHandler Terminale.BBtermClosed, AddressOf FormBBtermClose
                Terminale.Dock = DockStyle.Fill
                Dim t As New TabPage
                t.Text = "BBTERMINAL"
                t.Name = "BBT"
                Tab2.TabPages.Add(t)

                t.Controls.Add(Terminale)


                ' Band and user data are loaded here only when a log is already open. At startup
                ' no log exists yet, and LogIsStarted loads them once the logger reports it is
                ' ready.
                If MyLogger IsNot Nothing Then
                    Terminale.LoadComboBand()
                    Terminale.LoadUserBBTerm()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only hides the panel. The Cluster control stays alive until the next LoadCLUSTER disposes or
    ''' rebuilds it.
    ''' </summary>
    Private Sub FormClusterClose()
        SplitContainer1.Panel1Collapsed = True
    End Sub
    ''' <summary>
    ''' Raised by the terminal itself. Unticking the menu keeps it in step with the closed terminal;
    ''' the stored setting is not changed here.
    ''' </summary>
    Private Sub FormBBtermClose()
        MenuBBTerm.Checked = False
        If Terminale IsNot Nothing Then
            ' Cleared first: disposing destroys the tab's handle, which calls this again.
            Dim t As UCbbterm = Terminale
            Terminale = Nothing
            t.Dispose()
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        OpenHelp()
    End Sub
    ''' <summary>
    ''' Requires an open log. The maintenance dialog can ask for the current log to be reloaded
    ''' through ReloadLog. After it closes, the captions in the cluster, the terminal and this form
    ''' are refreshed in case the language changed.
    ''' </summary>
    Private Sub MenuOptions_Click(sender As Object, e As EventArgs) Handles MenuOptions.Click
        If MyLogger Is Nothing Then Exit Sub
        BBL.ChiudiFinestraQSO()
        Dim m As FormMaintenance = New FormMaintenance
        AddHandler m.ReloadLog, AddressOf CaricaLog
        m.ShowDialog()
        m.Dispose()
        Try


            If Cluster IsNot Nothing Then
                Cluster.LoadLanguage()
            End If
            If Terminale IsNot Nothing Then
                Terminale.Loadlanguage()
            End If
        Catch ex As Exception

        End Try

        LoadLanguage()
    End Sub
    ''' <summary>
    ''' Reopens the log currently loaded, whose name comes from VistaLogOM. This disposes and
    ''' recreates the logger control.
    ''' </summary>
    Private Sub CaricaLog()
        ApriLog(VistaLogOM.LOGNAME)
    End Sub
    ''' <summary>
    ''' Keyboard routing for the whole window; nothing happens until a log is open. Ctrl with a
    ''' letter goes to the logger, Ctrl with F1 to F10 or Shift goes to the terminal, and Alt+R or
    ''' Alt+T go to the terminal and end the handler. Ctrl combinations do not return early, so
    ''' Ctrl+F3, for example, also reaches the function-key switch below and runs a search.
    ''' </summary>
    Private Sub FormBaseKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If MyLogger Is Nothing Then Exit Sub
        Dim comb As Keys
        If e.Control Then
            comb = e.KeyCode
            Select Case comb
                ' Keys.A to Keys.Z are consecutive values (65 to 90), so this range catches every
                ' letter.
                Case Keys.A To Keys.Z
                    Me.Cursor = Cursors.WaitCursor
                    MyLogger.LoggerKeyDown(e)
                    Me.Cursor = Cursors.Default
                    e.Handled = True
                ' Keys.F1 to Keys.F10 are also consecutive (112 to 121).
                Case Keys.F1 To Keys.F10
                    If Terminale IsNot Nothing Then
                        Terminale.TermKeyDownCtrl(e)
                        e.Handled = True
                    End If
                Case Keys.ShiftKey
                    If Terminale IsNot Nothing Then
                        Terminale.TermKeyDownCtrl(e)
                        e.Handled = True
                    End If

            End Select
        ElseIf e.Alt Then
            comb = e.KeyCode
            Select Case comb
                Case Keys.R, Keys.T
                    If Terminale IsNot Nothing Then
                        Terminale.TermKeyDownAlt(e)
                        e.Handled = True
                    End If
                    Exit Sub
            End Select
        End If
        Select Case e.KeyCode
            ' F9, F10 and F11 are matched only so that they do nothing here; they are not marked
            ' as handled.
            Case Keys.F9, Keys.F10, Keys.F11
            ' F1 always opens the online help page, without the network check and local fallback
            ' that OpenHelp uses.
            Case Keys.F1
                Process.Start("https://www.bblogger.example/BBHelp/IndexBBH.htm", "Help")
                e.Handled = True
            ' F2 starts a new QSO entry unless the fast entry form is already open. If no new-QSO
            ' form is open, a fresh record is passed straight to NewQso. Otherwise the record is
            ' first cleared by BBL.ClearQSO against the current log view.
            Case Keys.F2
                If BBL.CercaFormAperto("FormQSOFast", Nothing, False) = True Then
                    Exit Sub
                End If
                Dim LogQso As ClassBBlogger.QSOLOG = New ClassBBlogger.QSOLOG()
                If Not FormNewQSOAperto Then
                    MyLogger.NewQso(LogQso, False)
                    Exit Sub
                End If
                BBL.ClearQSO(LogQso, VistaLogOM)
                MyLogger.NewQso(LogQso, False)
                e.Handled = True
            Case Keys.F3
                MyLogger.SearchLog()
                e.Handled = True
            Case Keys.F4
                ' OptEditQsoF4 decides what F4 does: edit the selected QSO or open its QSL image.
                If BBL.OptEditQsoF4 Then
                    MyLogger.ModificaQSO()
                Else
                    MyLogger.OpenLoggerImageQsl()
                End If
                e.Handled = True
            Case Keys.F5
                If Cluster IsNot Nothing Then
                    Cluster.ClusterKeyDownF5()
                End If
                e.Handled = True
            ' F6 needs a cluster that is showing a country. Any open FormStatusDxcc is closed
            ' first, so only one is ever shown. The spotted callsign is then looked up for today's
            ' date, and the first DXCC match opens a new status window titled with its country.
            Case Keys.F6
                If Cluster Is Nothing OrElse Cluster.LblCountry.Text = "" Then Exit Sub
                Try
                    ' Closing a form inside this loop removes it from Application.OpenForms. The
                    ' Try keeps an error from that enumeration from stopping the key handler.
                    For Each f As Form In Application.OpenForms()
                        If f.Name = "FormStatusDxcc" Then
                            f.Close()
                        End If
                    Next
                Catch ex As Exception

                End Try

                Dim ldx As List(Of ClassDXCC.DXCC)
                ldx = BBL.ObjDxcc.GetDXCC_Info(Cluster.LabelSpot.Text, Now.Date)
                ' When the callsign has no match nothing opens, but the key is still marked as
                ' handled.
                If ldx.Count > 0 Then
                    Dim LFS As New FormStatusDxcc
                    LFS.VarDxcc = ldx.Item(0).CODEDXCC
                    LFS.Text = ldx.Item(0).COUNTRY
                    LFS.Show()
                End If
                ldx = Nothing
                e.Handled = True

            Case Keys.F7
                If Cluster Is Nothing Then Exit Sub
                Cluster.ClusterKeyDownF7()

                e.Handled = True

            ' F8 acts only in HUNTER logs. CercaFormAperto is called for FormQSO with True and its
            ' result is ignored. If FormQSOFast is already open nothing more happens; otherwise a
            ' fast QSO entry starts with a new record. In other log types F8 falls through
            ' unhandled.
            Case Keys.F8
                If VistaLogOM.TIPOLOG = TipoLOG.HUNTER Then
                    Dim logw As New ClassBBlogger.QSOLOG
                    Dim f7 As New FormQSOFast
                    BBL.CercaFormAperto("FormQSO", Nothing, True)
                    If BBL.CercaFormAperto("FormQSOFast", f7, False) = True Then Exit Sub
                    MyLogger.NewQso(logw, True)
                    e.Handled = True
                    Exit Sub
                End If
            Case Keys.F12
                If Terminale IsNot Nothing Then
                    Terminale.SalvaQsoBBterm()
                    e.Handled = True
                End If
            Case Keys.Escape
                If Terminale IsNot Nothing Then
                    Terminale.TermKeyDownEsc()
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shows or hides groups of menus and the main log tabs. An argument left as Nothing leaves its
    ''' item unchanged, so MostraNascondi(menulog:=False) hides LogMenu and touches nothing else.
    ''' </summary>
    Public Sub MostraNascondi(Optional ByVal menufile As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menulog As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menuopzioni As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menuconfig As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menustmp As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menuaward As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menucustomaw As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal menuinfo As Nullable(Of Boolean) = Nothing, _
                              Optional ByVal mainlog As Nullable(Of Boolean) = Nothing)
        If menufile IsNot Nothing Then FileMenu.Visible = CBool(menufile)
        If menulog IsNot Nothing Then LogMenu.Visible = CBool(menulog)
        If menuopzioni IsNot Nothing Then ToolOption.Visible = CBool(menuopzioni)
        If menuconfig IsNot Nothing Then MenuOptions.Visible = CBool(menuconfig)
        If menustmp IsNot Nothing Then MenuStampe.Visible = CBool(menustmp)
        If menuaward IsNot Nothing Then ToolAwardsManager.Visible = CBool(menuaward)
        If menucustomaw IsNot Nothing Then ToolCustomAwards.Visible = CBool(menucustomaw)
        If menuinfo IsNot Nothing Then HelpMenu.Visible = CBool(menuinfo)
        If mainlog IsNot Nothing Then Tab2.Visible = CBool(mainlog)
    End Sub

    ''' <summary>
    ''' Second half of startup, run once: the timer stops itself before anything else. It closes the
    ''' FormAvvio window, makes sure an operator exists, loads the cluster and terminal, enables the
    ''' menus that FormBase_Load disabled, and opens a log.
    ''' </summary>
    Private Sub TimerStart_Tick(sender As Object, e As EventArgs) Handles TimerStart.Tick


        TimerStart.Stop()
        BBL.DBIsUpdated()
        Me.Cursor = Cursors.Default
        Try
            For Each f As Form In Application.OpenForms()
                If f.Name = "FormAvvio" Then
                    f.Close()
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        ' The operator check runs twice: first to offer creating an operator, then again because
        ' the user may have cancelled that dialog.
        Dim omok As Boolean = BBL.CheckOM()
        If omok = False Then
            If MsgBox(BBL.GetResource("MsgMancaCall"), vbYesNo) = vbYes Then
                Dim mm As FormOM = New FormOM
                mm.OMuser.MYCALL = ""
                mm.ShowDialog()
                mm.Dispose()
            End If
        End If
        omok = BBL.CheckOM()
        If omok = False Then
            ' With still no operator, the only way forward is a restore. Declining it, or a
            ' restore that still leaves no operator, ends the process at once with End, so no
            ' close prompts or layout saving happen.
            Dim risp As Integer = MsgBox(BBL.GetResource("String71") & " RESTORE?", vbYesNo)
            If risp = vbYes Then
                ' Marks the restore so FormBaseFormClosing skips its confirmation and backup
                ' prompts.
                BackupRestoreInCorso = True
                MakeLogRestore()
                omok = BBL.CheckOM()
                If omok = False Then End
            Else
                End
            End If
        End If
        ' The cluster and terminal are built before the log is opened, so LogIsStarted finds them
        ' and loads their band, user and score data.
        LoadCLUSTER()
        LoadbbTERM()
        Dim loglist As Hashtable
        loglist = BBL.GetAllLogName
        SplitContainer1.Enabled = True
        MenuStrip.Enabled = True
        ' When logs exist, the last used one is reopened, and an empty LastLogUsed makes ApriLog
        ' show the log chooser. When no logs exist, the user is offered a new one.
        If loglist.Count > 0 Then
            Dim lastlog As String = LeggeFileIniBBlogger("MainConfiguration", "LastLogUsed")
            ApriLog(lastlog)

        Else

            NuovoLog()
            loglist = BBL.GetAllLogName
            If loglist.Count = 1 Then
                ' GetAllLogName is keyed by the log's ID, so the one log is its only value. If the
                ' user declines to create a log, the count stays 0 and the window runs with no log open.
                ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", loglist.Values.Cast(Of Object).First.ToString)
                ApriLog(loglist.Values.Cast(Of Object).First.ToString)
            End If
        End If
        loglist = Nothing
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the operator form with MYCALL cleared. Afterwards the captions in the cluster and in
    ''' this form are refreshed.
    ''' </summary>
    Private Sub MenuNewOM_Click(sender As Object, e As EventArgs) Handles MenuNewOM.Click
        Dim OO As FormOM = New FormOM
        BBL.ChiudiFinestraQSO()
        OO.OMuser.MYCALL = ""
        OO.ShowDialog()
        OO.Dispose()
        If Cluster IsNot Nothing Then Cluster.LoadLanguage()
        LoadLanguage()
    End Sub
    ''' <summary>
    ''' Lets the user pick an operator and then opens that operator's data. Picking nothing gives an
    ''' empty name, which skips both the form and the caption refresh.
    ''' </summary>
    Private Sub MenuDatiOM_Click(sender As Object, e As EventArgs) Handles MenuDatiOM.Click
        Dim B As FormSceltaOM = New FormSceltaOM
        BBL.ChiudiFinestraQSO()
        B.ShowDialog()
        Dim om As String = B.NomeScelto
        B.Dispose()
        If om <> "" Then
            Dim OO As FormOM = New FormOM
            OO.OMuser.MYCALL = om
            OO.ShowDialog()
            OO.Dispose()
            If Cluster IsNot Nothing Then Cluster.LoadLanguage()
            LoadLanguage()
        End If
    End Sub
    Private Sub CreaNuovoLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MenuNuovoLog.Click
        NuovoLog()
    End Sub
    ''' <summary>
    ''' Asks first. On Yes, FormLog opens with an empty log name, and strMyLocator is cleared
    ''' afterwards. Callers must read the log list again to learn whether a log was created, as
    ''' TimerStart_Tick does.
    ''' </summary>
    Private Sub NuovoLog()
        If MsgBox(BBL.GetResource("MsgCreateNewLog"), vbYesNo) = vbYes Then

            Dim lglf As FormLog = New FormLog
            BBL.ChiudiFinestraQSO()
            lglf.NameOflog = String.Empty
            lglf.ShowDialog()
            lglf.Dispose()
            strMyLocator = ""
        End If


    End Sub
    ''' <summary>
    ''' Opens a log by name in the TabLog page. All award menu items are hidden first, and
    ''' LogIsStarted shows the ones the log type allows once the new logger raises LogStarted. The
    ''' previous logger is disposed before anything else, so an empty name leaves no log open while
    ''' the chooser is shown.
    ''' </summary>
    Public Sub ApriLog(ByVal ParNamelog As String)
        Try
            ToolAwardDxcc.Visible = False
            ToolAwardCQ.Visible = False
            ToolAwardCastle.Visible = False
            ToolAwardIsland.Visible = False
            ToolAwardWFF.Visible = False
            ToolItalyaward.Visible = False
            ToolAwardPolska.Visible = False
            ToolAwardCustom.Visible = False
            ToolAwardToplist.Visible = False
            ToolWHSAExp.Visible = False


            If MyLogger IsNot Nothing Then
                MyLogger.Dispose()
                MyLogger = Nothing
            End If
            If ParNamelog = "" Then
                ScegliunLog()
                Exit Sub
            End If
            ' The logger is created only when LastLogUsed is set. ScegliunLog stores the name
            ' there first, and TimerStart_Tick passes the value it read from that setting. With
            ' the setting empty, the tab stays empty even when a name is passed.
            If LeggeFileIniBBlogger("MainConfiguration", "LastLogUsed") <> "" Then
                BBL.ChiudiFinestraQSO()
                MyLogger = New UCLogger
                TabLog.Text = "MainLog : " & ParNamelog
                AddHandler MyLogger.LogStarted, AddressOf LogIsStarted
                MyLogger.Dock = DockStyle.Fill
                TabLog.Controls.Add(MyLogger)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs when the new logger reports it is ready. It reloads the terminal's band, user and score
    ''' data, calls the cluster's Autoconnette, sets the menus for the log type and then calls
    ''' SettaTasti on the logger.
    ''' </summary>
    Private Sub LogIsStarted()
        Try


            If Terminale IsNot Nothing Then
                Terminale.LoadComboBand()
                Terminale.LoadUserBBTerm()
                Terminale.AggiornaScore()
            End If
            If Cluster IsNot Nothing Then
                Cluster.Autoconnette()
            End If
            ' Menus depend on the log type. SWL gets only SWL-to-OM cards and no custom awards. OM
            ' gets all award menus. EXPEDITIONER gets no award menus, and the WHSA report only
            ' when EXPTYPE is WHSA (on the menu bar, since its award menu is hidden).
            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                ToolCustomAwards.Visible = False
                MenuQslSWLtoOM.Visible = True
                MenuQslOMtoSWL.Visible = False
                MenuQslOMtoOM.Visible = False
                ToolAwardDxcc.Visible = True
                ToolAwardCQ.Visible = True
                ToolAwardCastle.Visible = True
                ToolAwardIsland.Visible = True
                ToolAwardWFF.Visible = True
                ToolItalyaward.Visible = True
                ToolAwardPolska.Visible = True
                ToolAwardCustom.Visible = True
                ToolAwardToplist.Visible = True

            ElseIf VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.HUNTER Then
                ToolAwardsManager.Visible = True
                ToolCustomAwards.Visible = True
                MenuQslSWLtoOM.Visible = False
                MenuQslOMtoOM.Visible = True
                MenuQslOMtoSWL.Visible = True
                ToolAwardDxcc.Visible = True
                ToolAwardCQ.Visible = True
                ToolAwardCastle.Visible = True
                ToolAwardIsland.Visible = True
                ToolAwardWFF.Visible = True
                ToolItalyaward.Visible = True
                ToolAwardPolska.Visible = True
                ToolAwardCustom.Visible = True
                ToolAwardToplist.Visible = True
            ElseIf VistaLogOM.TIPOLOG = TipoLOG.EXPEDITIONER Then
                ToolAwardsManager.Visible = False
                ToolCustomAwards.Visible = False
                MenuQslSWLtoOM.Visible = False
                MenuQslOMtoOM.Visible = True
                MenuQslOMtoSWL.Visible = True
                If VistaLogOM.EXPTYPE = "WHSA" Then
                    ' Places the WHSA item on the menu bar just before ToolAwardsManager, so it
                    ' can be reached while the award menu is hidden.
                    MenuStrip.Items.Insert(MenuStrip.Items.IndexOf(ToolAwardsManager), ToolWHSAExp)
                    ToolWHSAExp.Visible = True

                End If
            End If

            MyLogger.SettaTasti()
            ' Only the first log opened in a session sends the start message.
            If infoInviate = False Then
                SendInfoToWeb()

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sends a start message containing the current time, the operator's call, name and QTH, and
    ''' the program version. The flag is set before sending so a later log does not send again.
    ''' MessaggioInformativo is attached to BBL.UpdateInfo here, so it is also attached only once.
    ''' </summary>
    Private Sub SendInfoToWeb()
        Dim stringa As String
        stringa = "Start program " & Now & vbCrLf & VistaLogOM.MYCALL & vbCrLf & VistaLogOM.MYNAME & vbCrLf & VistaLogOM.MYQTH & vbCrLf & "ApplicationVersion " & BBL.TornaVersione
        infoInviate = True
        ClassWeb.SendAsynkInfo(stringa)
        AddHandler BBL.UpdateInfo, AddressOf MessaggioInformativo
    End Sub
    ''' <summary>
    ''' Handles the text BBL raises through UpdateInfo. It first settles whether the user is
    ''' registered. For a registered user it then reads the text line by line and compares each
    ''' listed file with the local copy; if any is newer, FormNotify is shown and can start the
    ''' upgrade program. An exception stops the comparison, but a newer file found before it still
    ''' opens the notice.
    ''' </summary>
    Private Sub MessaggioInformativo(arg As String)

        Dim newversion As Boolean = False
        Try


            Dim info() As String = arg.Split(vbCr)

            Dim pathfile As String = ""
            Dim pathfile2 As String = ""
            Dim nomefile As String = ""
            Dim datafilevers As String = ""
            Dim vers As Integer = CInt(Val(My.Application.Info.Version.ToString.Replace(".", "")))
            BBL.userReg = CInt(Val(LeggeFileIniBBlogger("MainConfiguration", "urdbbl")))

            ' Registration is looked up only while the stored flag is 0. A list is downloaded to
            ' ureg.txt in the program folder and read upper-cased, one entry per line. If the
            ' operator's call contains any entry, flag 1 is stored so later runs skip the
            ' download. The file is deleted after reading.
            If BBL.userReg = 0 Then


                pathfile = Application.StartupPath & "\ureg.txt"
                Dim c As New Net.WebClient
                Dim Remurl As String = ""

                Remurl = "https://www.bblogger.example/X/qè1edurdbbl.txt"
                c.DownloadFile(Remurl, pathfile)
                c.Dispose()
                If IO.File.Exists(pathfile) Then
                    Dim utenti As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(pathfile)
                    Dim righe() As String = utenti.ReadToEnd.ToUpper.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                    For Each riga As String In righe
                        If VistaLogOM.MYCALL.Contains(riga) Then
                            ScriviFileIniBBlogger("MainConfiguration", "urdbbl", "1")
                            BBL.userReg = 1
                            Exit For
                        End If

                    Next
                    utenti.Close()
                    utenti.Dispose()
                    IO.File.Delete(pathfile)
                End If
            End If


            If BBL.userReg = 0 Then
                ' The message is split at its first full stop. The first sentence is indented by
                ' 40 spaces and followed by a line break, then the rest follows. Choosing OK opens
                ' the registration page in the browser.
                Dim pos As Integer = BBL.GetResource("String228").IndexOf(".")
                Dim part1 As String = Space(40) & BBL.GetResource("String228").Substring(0, pos) & vbCrLf
                Dim part2 As String = BBL.GetResource("String228").Substring(pos + 1)
                If MsgBox(CStr(part1 & part2), vbOKCancel) = vbOK Then Process.Start("https://www.bblogger.example/registration_page.htm")
            Else

                pathfile = ""
                ' Each line that names a file has the form <NAME>value<... NAME is the text
                ' between the first < and >, and the value runs from after > up to the next <.
                ' Blank lines and lines not starting with < are skipped.
                For i As Short = 0 To CShort(info.Length - 1)
                    If info(i).Trim <> "" Then
                        If info(i).Trim.StartsWith("<") Then
                            pathfile = info(i).Trim.Substring(1, info(i).Trim.IndexOf(">") - 1)
                            datafilevers = info(i).Trim.Substring(info(i).Trim.IndexOf(">") + 1)
                            datafilevers = datafilevers.Substring(0, datafilevers.IndexOf("<"))
                            ' Names starting with BB are program files. BBLOGGER itself is
                            ' compared by version number: a value of 2140 against the running 2130
                            ' counts as newer. Any other BB name is a DLL in the program folder,
                            ' compared by date, and a missing DLL counts as newer.
                            If pathfile.StartsWith("BB") Then 'solo per le _dll
                                If pathfile <> "BBLOGGER" Then
                                    pathfile2 = Application.StartupPath & "\" & pathfile & ".dll"
                                    If IO.File.Exists(pathfile2) Then

                                        ' The value is an eight-digit yyyyMMdd stamp, rewritten as
                                        ' yyyy/MM/dd so IsDate and Convert.ToDateTime can read it.
                                        ' The local file's FileDateTime goes through the same
                                        ' format, and a remote date at least one day later marks a
                                        ' new version.
                                        datafilevers = datafilevers.Substring(0, 4) & "/" & datafilevers.Substring(4, 2) & "/" & datafilevers.Substring(6, 2)
                                        If IsDate(datafilevers) Then
                                            nomefile = FileSystem.FileDateTime(pathfile2).ToString("yyyyMMdd")
                                            nomefile = nomefile.Substring(0, 4) & "/" & nomefile.Substring(4, 2) & "/" & nomefile.Substring(6, 2)

                                            Dim date1 As DateTime = Convert.ToDateTime(datafilevers)
                                            Dim date2 As DateTime = Convert.ToDateTime(nomefile)
                                            Dim differenceInDays As Long = DateDiff(DateInterval.Day, date2, date1)
                                            If differenceInDays > 0 Then newversion = True
                                        End If
                                    Else
                                        newversion = True
                                    End If

                                Else
                                    If CInt(Val(datafilevers)) > vers Then newversion = True
                                End If

                            Else
                                ' Other names are databases with the .mdb extension: MANAGER and
                                ' DXCC are in FilesDatabase, every other one in FilesAward. They
                                ' use the same date comparison, and a missing file counts as
                                ' newer. A value that is not a valid date skips the line.
                                datafilevers = datafilevers.Substring(0, 4) & "/" & datafilevers.Substring(4, 2) & "/" & datafilevers.Substring(6, 2)
                                If IsDate(datafilevers) Then
                                    If pathfile = "MANAGER" OrElse pathfile = "DXCC" Then
                                        pathfile2 = Application.StartupPath & "\FilesDatabase\" & pathfile & ".mdb"
                                    Else
                                        pathfile2 = Application.StartupPath & "\FilesAward\" & pathfile & ".mdb"
                                    End If
                                    If IO.File.Exists(pathfile2) Then
                                        nomefile = FileSystem.FileDateTime(pathfile2).ToString("yyyyMMdd")
                                        nomefile = nomefile.Substring(0, 4) & "/" & nomefile.Substring(4, 2) & "/" & nomefile.Substring(6, 2)
                                        Dim date1 As DateTime = Convert.ToDateTime(datafilevers)
                                        Dim date2 As DateTime = Convert.ToDateTime(nomefile)
                                        Dim differenceInDays As Long = DateDiff(DateInterval.Day, date2, date1)
                                        If differenceInDays > 0 Then newversion = True
                                    Else
                                        newversion = True
                                    End If
                                End If

                            End If
                        End If
                    End If
                Next


            End If
        Catch ex As Exception

        End Try
        ' FormNotify is shown modally, and its AvviaDownload event runs ApriAutodownload.
        If newversion Then
            Dim fn As New FormNotify
            AddHandler fn.AvviaDownload, AddressOf ApriAutodownload
            fn.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Starts the upgrade program in the program folder, but only for registered users. Any
    ''' exception from Process.Start is caught and ignored.
    ''' </summary>
    Private Sub ApriAutodownload()
        Try
            If BBL.userReg = 0 Then Exit Sub
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "bbloggerupgrade.exe"))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuApriLog_Click(sender As Object, e As EventArgs) Handles MenuApriLog.Click
        ScegliunLog()
    End Sub
    ''' <summary>
    ''' Shows the log chooser. The current logger is disposed before the dialog, so cancelling
    ''' leaves no log open. A chosen name is stored as LastLogUsed before ApriLog runs, because
    ''' ApriLog depends on that setting.
    ''' </summary>
    Public Sub ScegliunLog()
        Try


            BBL.ChiudiFinestraQSO()
            If MyLogger IsNot Nothing Then
                MyLogger.Dispose()
                MyLogger = Nothing
            End If
            Dim f As FormSceltaLog = New FormSceltaLog
            f.ShowDialog()

            Dim logname As String = f.VarNameLog
            f.Dispose()
            If logname <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", logname)
                Dim riaversi As String = LeggeFileIniBBLogger("MainConfiguration", "Riavviare")
                ' Riavviare set to 1 means the program must restart to open the chosen log. It
                ' starts BackupRestore.exe from BBTools with the argument Riavvia followed by this
                ' program's path in quotes. It then waits one second, clears the flag, and exits
                ' with ChiudiSubito set so FormBaseFormClosing skips its prompts.
                If riaversi = "1" Then

                    Dim varPercBBLpath As String = "0"
                    varPercBBLpath = Application.ExecutablePath
                    Dim percorsoBBL As String = "Riavvia " & Chr(34) & varPercBBLpath & Chr(34)
                    Process.Start(System.IO.Path.Combine(Application.StartupPath, "BBTools", "BackupRestore.exe"), percorsoBBL)
                    Threading.Thread.Sleep(1000)
                    ScriviFileIniBBlogger("MainConfiguration", "Riavviare", "0")
                    ChiudiSubito = True
                    Application.Exit()
                    Exit Sub

                End If
                ApriLog(logname)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' After one confirmation, deletes every row of the chosen log from the viste, mylog, qslbuffer
    ''' and dxcc_vintage tables, and from LogMYAWARDS when BBL lists any personal awards. The log
    ''' name goes through CTsql before it is placed in each statement.
    ''' </summary>
    Private Sub CancellaLog_Click(sender As Object, e As EventArgs) Handles MenuCancellaLog.Click
        Dim B As FormSceltaLog = New FormSceltaLog
        BBL.ChiudiFinestraQSO()
        B.ShowDialog()
        Dim logname As String = B.VarNameLog
        B.Dispose()
        If logname <> vbNullString Then
            Try
                Dim risp As Integer = MsgBox(BBL.GetResource("MsgDeleteLog") & Space(1) & logname & "?", vbYesNo)
                If risp = vbYes Then
                    Dim sql As String = String.Empty
                    sql = "DELETE FROM viste WHERE logname=" & CTsql(logname) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    sql = "DELETE FROM mylog WHERE logname=" & CTsql(logname) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    sql = "DELETE FROM qslbuffer WHERE logname=" & CTsql(logname) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    sql = "DELETE FROM dxcc_vintage WHERE logname=" & CTsql(logname) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    If BBL.ListOfMyAwards.Count > 0 Then
                        sql = "DELETE FROM LogMYAWARDS WHERE logname=" & CTsql(logname) & ""
                        BBL.ExecSqlOnDBLog(sql)

                    End If

                    ' If the deleted log was the last one used, the setting is cleared and the
                    ' logger disposed, so the next start shows the chooser instead of opening the
                    ' deleted log.
                    If logname = LeggeFileIniBBlogger("MainConfiguration", "LastLogUsed") Then
                        ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", "")
                        If MyLogger IsNot Nothing Then
                            MyLogger.Dispose()
                            MyLogger = Nothing
                        End If
                    End If

                End If

            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Uses the same chooser, then opens FormLog with the chosen log's name so the existing log is
    ''' edited instead of a new one being created.
    ''' </summary>
    Private Sub MenuModificaLog_Click(sender As Object, e As EventArgs) Handles MenuModificaLog.Click
        Dim B As FormSceltaLog = New FormSceltaLog
        Dim L As FormLog

        BBL.ChiudiFinestraQSO()
        B.ShowDialog()
        Dim logname As String = B.VarNameLog
        B.Dispose()
        If logname <> vbNullString Then
            L = New FormLog
            L.NameOflog = logname
            L.ShowDialog()
            L.Dispose()
        End If

    End Sub

    Private Sub PrintLabels_Click(sender As Object, e As EventArgs) Handles PrintLabels.Click
        BBL.ChiudiFinestraQSO()
        Dim ll As FormEtichette = New FormEtichette
        ll.ShowDialog()
        ll.Dispose()


    End Sub


    Private Sub FilesMngClick(ByVal sender As Object, ByVal e As EventArgs) Handles FileMenu.Click
        Dim f As FormFile = New FormFile
        BBL.ChiudiFinestraQSO()
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' FormFilter serves two menu items. Removing its log-to-log and buffer tabs here leaves only
    ''' the filter tab, for building a filtered log.
    ''' </summary>
    Private Sub CreaLOGFiltrato_Click(sender As Object, e As EventArgs) Handles CreaLOGFiltrato.Click
        Dim f As FormFilter = New FormFilter
        BBL.ChiudiFinestraQSO()
        f.TabControl1.TabPages.Remove(f.TabLogLog)
        f.TabControl1.TabPages.Remove(f.TabBufferFilter)
        f.ShowDialog()
        f.Dispose()


    End Sub

    ''' <summary>
    ''' Here the filter and buffer tabs are removed, leaving the log-to-log merge. ReloadLog is
    ''' wired so the open log can be reloaded after a merge.
    ''' </summary>
    Private Sub MergeLogLog_Click(sender As Object, e As EventArgs) Handles MergeLogLog.Click
        Dim f As FormFilter = New FormFilter
        BBL.ChiudiFinestraQSO()
        AddHandler f.ReloadLog, AddressOf CaricaLog
        f.TabControl1.TabPages.Remove(f.TabFilter)
        f.TabControl1.TabPages.Remove(f.TabBufferFilter)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub ManagerTool_Click(sender As Object, e As EventArgs) Handles ManagerTool.Click
        Dim f As FormManager = New FormManager
        f.Show()
    End Sub

    Private Sub DXCCTool_Click(sender As Object, e As EventArgs) Handles DXCCTool.Click
        Dim f As FormListDxcc = New FormListDxcc
        f.Show()
    End Sub

    Private Sub StampaLog_Click(sender As Object, e As EventArgs) Handles StampaLog.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim f As FormPrinting = New FormPrinting
        f.ShowDialog()
        f.Dispose()

    End Sub

    Private Sub HAMMaps_Click(sender As Object, e As EventArgs) Handles HAMMaps.Click
        Dim f As FormMap = New FormMap
        f.Show()
    End Sub
    ''' <summary>
    ''' Each award item opens FormGestioneAward on the page chosen by SHOWAWARD, which is 0 here.
    ''' The handlers below use 1 to 9, one per item, and all of them need an open log. The windows
    ''' are modeless, so several can be open at once.
    ''' </summary>
    Private Sub ToolAwarddxcc_Click(sender As Object, e As EventArgs) Handles ToolAwardDxcc.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 0
        A.Show()
    End Sub
    Private Sub ToolAwardCustom_Click(sender As Object, e As EventArgs) Handles ToolAwardCustom.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 1
        A.Show()
    End Sub
    Private Sub ToolAwardToplist_Click(sender As Object, e As EventArgs) Handles ToolAwardToplist.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 2
        A.Show()
    End Sub

    Private Sub ToolAwardIsland_Click(sender As Object, e As EventArgs) Handles ToolAwardIsland.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 3
        A.Show()
    End Sub
    Private Sub ToolAwardCastle_Click(sender As Object, e As EventArgs) Handles ToolAwardCastle.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 4
        A.Show()
    End Sub
    Private Sub ToolAwardWFF_Click(sender As Object, e As EventArgs) Handles ToolAwardWFF.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 5
        A.Show()
    End Sub
    Private Sub ToolAwardCQ_Click(sender As Object, e As EventArgs) Handles ToolAwardCQ.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 6
        A.Show()
    End Sub
    Private Sub ToolAwardPolska_Click(sender As Object, e As EventArgs) Handles ToolAwardPolska.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 7
        A.Show()
    End Sub
    Private Sub ToolItalyaward_Click(sender As Object, e As EventArgs) Handles ToolItalyaward.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 8
        A.Show()
    End Sub

    Private Sub ToolAwardEU_Click(sender As Object, e As EventArgs) Handles ToolAwardEU.Click
        If MyLogger Is Nothing Then Exit Sub
        Dim A As FormGestioneAward = New FormGestioneAward
        A.SHOWAWARD = 9
        A.Show()
    End Sub
    ''' <summary>
    ''' Also requires the open log to be EXPEDITIONER, the only log type for which LogIsStarted
    ''' shows this item.
    ''' </summary>
    Private Sub MenuWHSAExp_Click(sender As Object, e As EventArgs) Handles ToolWHSAExp.Click
        If MyLogger Is Nothing OrElse VistaLogOM.TIPOLOG <> ClassBBlogger.TipoLOG.EXPEDITIONER Then Exit Sub
        Dim p As New FormPontScore
        p.ShowDialog()

    End Sub
    Private Sub Dbview_Click(sender As Object, e As EventArgs) Handles Dbview.Click
        Dim f As FormDataViewer = New FormDataViewer
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub MenuQSLman_Click(sender As Object, e As EventArgs) Handles MenuQSLman.Click
        Dim f As FormQslMan = New FormQslMan
        f.Show()
    End Sub

    ''' <summary>
    ''' Removes an operator after two confirmations, deleting the operator's rows from viste, mylog
    ''' and tabellauser by call. If the removed call belongs to the open log, the logger is disposed
    ''' so that log is no longer shown.
    ''' </summary>
    Private Sub MenuDelUser_Click(sender As Object, e As EventArgs) Handles MenuDelUser.Click

        Dim B As FormSceltaOM = New FormSceltaOM
        BBL.ChiudiFinestraQSO()
        B.ShowDialog()
        Dim om As String = B.NomeScelto
        B.Dispose()
        If om <> "" Then
            Dim risp As Integer = MsgBox(BBL.GetResource("Msgdeluser"), vbYesNo)
            If risp = vbYes Then
                risp = MsgBox(BBL.GetResource("MsgdeluserConfirm") & Space(1) & om, vbYesNo)
                If risp = vbYes Then
                    Dim sql As String = String.Empty
                    sql = "DELETE FROM viste WHERE mycall=" & CTsql(om) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    sql = "DELETE FROM mylog WHERE mycall=" & CTsql(om) & ""
                    BBL.ExecSqlOnDBLog(sql)
                    sql = "DELETE FROM tabellauser WHERE mycall=" & CTsql(om) & ""
                    BBL.ExecSqlOnDBLog(sql)

                    If VistaLogOM.MYCALL = om AndAlso MyLogger IsNot Nothing Then
                        MyLogger.Dispose()
                        MyLogger = Nothing
                    End If


                End If
            End If
        End If

    End Sub
    Private Sub MenuUpdate_Click(sender As Object, e As EventArgs) Handles MenuUpdate.Click
        ApriAutodownload()
    End Sub

    Private Sub MenuQslOMtoOM_Click(sender As Object, e As EventArgs) Handles MenuQslOMtoOM.Click
        If MyLogger Is Nothing Then Exit Sub
        BBL.ChiudiFinestraQSO()
        Dim f As FormQsl = New FormQsl
        f.ShowDialog()
        f.Dispose()
    End Sub
    Private Sub MenuQslOMtoSWL_Click(sender As Object, e As EventArgs) Handles MenuQslOMtoSWL.Click
        If MyLogger Is Nothing Then Exit Sub
        BBL.ChiudiFinestraQSO()
        Dim f As FormQslaSWL = New FormQslaSWL
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub MenuQslSWLtoOM_Click(sender As Object, e As EventArgs) Handles MenuQslSWLtoOM.Click
        If MyLogger Is Nothing Then Exit Sub
        BBL.ChiudiFinestraQSO()
        Dim f As FormSWLQsl = New FormSWLQsl
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub MenuCustomer_Click(sender As Object, e As EventArgs) Handles MenuCustomer.Click
        If MyLogger Is Nothing Then Exit Sub
        BBL.ChiudiFinestraQSO()
        Dim f As FormQslCustom = New FormQslCustom
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Starts the separate bblcat program from the program folder. If it cannot be started, message
    ''' String140 is shown.
    ''' </summary>
    Private Sub MenuCat_Click(sender As Object, e As EventArgs) Handles MenuCat.Click
        Try
            Process.Start(Application.StartupPath & "\bblcat\bblcat.exe")
        Catch ex As Exception
            MsgBox(BBL.GetResource("String140"), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub MenuCATic7000_Click(sender As Object, e As EventArgs) Handles MenuCATic7000.Click
        AvviaCat("ic7000bkt")
    End Sub

    Private Sub MenuCATic706_Click(sender As Object, e As EventArgs) Handles MenuCATic706.Click
        AvviaCat("ic706_bkt")
    End Sub
    Private Sub MenuCatMulti_Click(sender As Object, e As EventArgs) Handles MenuCatMulti.Click
        AvviaCat("CatBkt")
    End Sub
    Private Sub MenuCATic7100_Click(sender As Object, e As EventArgs) Handles MenuCATic7100.Click
        AvviaCat("ic7100bkt")
    End Sub
    Private Sub MenuCATic7300_Click(sender As Object, e As EventArgs) Handles MenuCATic7300.Click
        AvviaCat("ic7300bkt")
    End Sub
    ''' <summary>
    ''' Starts or stops the CAT helper chosen by key, according to its menu item's Checked state; an
    ''' empty key does nothing. Stopping calls ExtExit(1), clears the flags and clears the saved CAT
    ''' key. Starting stores the key as CAT only when the opener returns True, so AvviaCatStart
    ''' reconnects it on the next run.
    ''' </summary>
    Private Sub AvviaCat(ByVal cat As String)
        If cat.Length < 1 Then Exit Sub
        Try
            Dim ok = False
            Select Case cat
                Case "ic7000bkt"
                    If MenuCATic7000.Checked = False Then
                        ClassBKTic7000.ExtExit(1)
                        varCatBKT7000 = False
                        BBL.usaCATic7000 = False
                        ok = False
                    Else
                        ok = OpenCAT7000()
                    End If
                Case "ic7300bkt"
                    If MenuCATic7300.Checked = False Then
                        ClassBKTic7300.ExtExit(1)
                        varCatBKT7300 = False
                        BBL.usaCATic7300 = False
                        ok = False
                    Else

                        ok = OpenCAT7300()
                    End If
                Case "ic706_bkt"

                    If MenuCATic706.Checked = False Then
                        ClassBKTic706.ExtExit(1)
                        varCatBKT706 = False
                        BBL.usaCATic706 = False
                        ok = False
                    Else
                        ok = OpenCAT706()
                    End If
                Case "ic7100bkt"
                    If MenuCATic7100.Checked = False Then
                        ClassBKTic7100.ExtExit(1)
                        varCatBKT7100 = False
                        BBL.usaCATic7100 = False
                        ok = False
                    Else
                        ok = OpenCAT7100()

                    End If
                Case "CatBkt"
                    If MenuCatMulti.Checked = False Then
                        ClassBKTmulti.ExtExit(1)
                        varCatBKTmulti = False
                        BBL.usaCATmulti = False
                        ok = False
                    Else
                        ok = OpenMultiCat()
                    End If
            End Select
            If ok = True Then

                ScriviFileIniBBlogger("MainConfiguration", "CAT", cat)
            Else
                ScriviFileIniBBlogger("MainConfiguration", "CAT", "")
            End If
        Catch ex As Exception
            ' An exception from ExtExit or from the opener unticks that item and clears its flags.
            ' The saved CAT key is left unchanged in this case.
            Select Case cat
                Case "ic7000bkt"
                    MenuCATic7000.Checked = False
                    varCatBKT7000 = False
                    BBL.usaCATic7000 = False
                Case "ic7300bkt"
                    MenuCATic7300.Checked = False
                    varCatBKT7300 = False
                    BBL.usaCATic7300 = False
                Case "ic706_bkt"
                    MenuCATic706.Checked = False
                    varCatBKT706 = False
                    BBL.usaCATic706 = False
                Case "ic7100bkt"
                    MenuCATic7100.Checked = False
                    varCatBKT7100 = False
                    BBL.usaCATic7100 = False
                Case "CatBkt"
                    MenuCatMulti.Checked = False
                    varCatBKTmulti = False
                    BBL.usaCATmulti = False
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' Connects to the helper through ExtInit and looks for its process by name. If the process is
    ''' running, its executable path is saved for relaunching later. If it is not running and the
    ''' helper is not marked in use, the saved path is launched and CatTimer is started to try
    ''' again. If it is marked in use but its process is gone, a warning is shown and False is
    ''' returned. The menu tick follows ExtInit, while the return value follows the flag.
    ''' </summary>
    Private Function OpenCAT7300() As Boolean
        Try
            Dim result As Boolean = False
            Dim openedpath As String = ""
            varCatBKT7000 = False
            varCatBKT706 = False
            varCatBKTmulti = False
            varCatBKT7100 = False
            varCatBKT7300 = False

            result = ClassBKTic7300.ExtInit
            ' Reading MainModule of another process can throw, for example when access is denied;
            ' the Catch then returns False.
            Dim PROCESSO As Process() = Process.GetProcessesByName("IC7300BKT")

            If PROCESSO.Length > 0 Then
                openedpath = PROCESSO(0).MainModule.FileName.ToString()
            End If
            If openedpath <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "PathCat7300", openedpath)
            End If

            ' Example: at startup the helper is not running, PathCat7300 is saved and ExtInit
            ' returns False. The program is launched, CatTimer is started, the flag is set and
            ' True is returned, so the key is saved while the item stays unticked. When the timer
            ' fires the process is found, and the item is ticked only if ExtInit now returns True.
            If PROCESSO.Length = 0 Then
                If BBL.usaCATic7300 = False Then
                    openedpath = LeggeFileIniBBlogger("MainConfiguration", "PathCat7300")
                    If openedpath <> "" Then
                        Process.Start(openedpath)
                        CatTimer.Start()
                    End If
                    varCatBKT7300 = True
                Else
                    MsgBox("IC7300BKT " & BBL.GetResource("String179"), MsgBoxStyle.Exclamation)

                End If
            Else
                varCatBKT7300 = True
            End If
            BBL.usaCATic7300 = result
            MenuCATic7300.Checked = result
            Return varCatBKT7300
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as OpenCAT7300, using the IC7000BKT process name and the PathCat7000 key.
    ''' </summary>
    Private Function OpenCAT7000() As Boolean
        Try
            Dim result As Boolean = False
            Dim openedpath As String = ""
            varCatBKT7000 = False
            varCatBKT706 = False
            varCatBKTmulti = False
            varCatBKT7100 = False
            varCatBKT7300 = False

            result = ClassBKTic7000.ExtInit
            Dim PROCESSO As Process() = Process.GetProcessesByName("IC7000BKT")

            If PROCESSO.Length > 0 Then
                openedpath = PROCESSO(0).MainModule.FileName.ToString()
            End If
            If openedpath <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "PathCat7000", openedpath)
            End If

            If PROCESSO.Length = 0 Then
                If BBL.usaCATic7000 = False Then
                    openedpath = LeggeFileIniBBlogger("MainConfiguration", "PathCat7000")
                    If openedpath <> "" Then
                        Process.Start(openedpath)
                        CatTimer.Start()
                    End If
                    varCatBKT7000 = True
                Else
                    MsgBox("IC7000BKT " & BBL.GetResource("String179"), MsgBoxStyle.Exclamation)

                End If
            Else
                varCatBKT7000 = True
            End If
            BBL.usaCATic7000 = result
            MenuCATic7000.Checked = result
            Return varCatBKT7000
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps as OpenCAT7300, using the IC7100BKT process name and the PathCat7100 key.
    ''' </summary>
    Private Function OpenCAT7100() As Boolean
        Try
            Dim result As Boolean = False
            Dim openedpath As String = ""
            varCatBKT7000 = False
            varCatBKT706 = False
            varCatBKTmulti = False
            varCatBKT7100 = False
            varCatBKT7300 = False

            result = ClassBKTic7100.ExtInit
            Dim PROCESSO As Process() = Process.GetProcessesByName("IC7100BKT")

            If PROCESSO.Length > 0 Then
                openedpath = PROCESSO(0).MainModule.FileName.ToString()
            End If
            If openedpath <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "PathCat7100", openedpath)
            End If

            If PROCESSO.Length = 0 Then
                If BBL.usaCATic7100 = False Then
                    openedpath = LeggeFileIniBBlogger("MainConfiguration", "PathCat7100")
                    If openedpath <> "" Then
                        Process.Start(openedpath)
                        CatTimer.Start()
                    End If
                    varCatBKT7100 = True
                Else
                    MsgBox("IC7100BKT " & BBL.GetResource("String179"), MsgBoxStyle.Exclamation)

                End If
            Else
                varCatBKT7100 = True
            End If
            BBL.usaCATic7100 = result
            MenuCATic7100.Checked = result
            Return varCatBKT7100
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same steps as OpenCAT7300, using the IC706_BKT process name and the PathCat706 key.
    ''' </summary>
    Private Function OpenCAT706() As Boolean
        Try
            Dim result As Boolean = False
            Dim openedpath As String = ""
            varCatBKT7000 = False
            varCatBKT706 = False
            varCatBKTmulti = False
            varCatBKT7100 = False
            varCatBKT7300 = False

            result = ClassBKTic706.ExtInit
            Dim PROCESSO As Process() = Process.GetProcessesByName("IC706_BKT")

            If PROCESSO.Length > 0 Then
                openedpath = PROCESSO(0).MainModule.FileName.ToString()
            End If
            If openedpath <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "PathCat706", openedpath)
            End If

            If PROCESSO.Length = 0 Then
                If BBL.usaCATic706 = False Then
                    openedpath = LeggeFileIniBBlogger("MainConfiguration", "PathCat706")
                    If openedpath <> "" Then
                        Process.Start(openedpath)
                        CatTimer.Start()
                    End If
                    varCatBKT706 = True
                Else
                    MsgBox("IC706_BKT " & BBL.GetResource("String179"), MsgBoxStyle.Exclamation)

                End If
            Else
                varCatBKT706 = True
            End If
            BBL.usaCATic706 = result
            MenuCATic706.Checked = result
            Return varCatBKT706
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as OpenCAT7300, using the CATBKT process name and the PathCatBkt key.
    ''' </summary>
    Private Function OpenMultiCat() As Boolean
        Try
            Dim result As Boolean = False
            Dim openedpath As String = ""
            varCatBKT7000 = False
            varCatBKT706 = False
            varCatBKTmulti = False
            varCatBKT7100 = False
            varCatBKT7300 = False

            result = ClassBKTmulti.ExtInit
            Dim PROCESSO As Process() = Process.GetProcessesByName("CATBKT")
            If PROCESSO.Length > 0 Then
                openedpath = PROCESSO(0).MainModule.FileName.ToString()
            End If
            If openedpath <> "" Then
                ScriviFileIniBBlogger("MainConfiguration", "PathCatBkt", openedpath)
            End If
            If PROCESSO.Length = 0 Then
                If BBL.usaCATmulti = False Then
                    openedpath = LeggeFileIniBBlogger("MainConfiguration", "PathCatBkt")
                    If openedpath <> "" Then
                        Process.Start(openedpath)
                        CatTimer.Start()

                    End If
                    varCatBKTmulti = True
                Else
                    MsgBox("CatBKT " & BBL.GetResource("String179"), MsgBoxStyle.Exclamation)

                End If
            Else

                varCatBKTmulti = True
            End If
            BBL.usaCATmulti = result
            MenuCatMulti.Checked = result
            Return varCatBKTmulti
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Retries an opener once: the timer stops itself, and the first set flag picks the opener.
    ''' Each opener clears all the flags before setting its own, so at most one flag is set when the
    ''' timer fires. An opener that launches its helper again restarts the timer.
    ''' </summary>
    Private Sub CatTimer_Tick(sender As Object, e As EventArgs) Handles CatTimer.Tick
        CatTimer.Stop()
        If varCatBKTmulti Then
            OpenMultiCat()
        ElseIf varCatBKT706 Then
            OpenCAT706()
        ElseIf varCatBKT7000 Then
            OpenCAT7000()
        ElseIf varCatBKT7100 Then
            OpenCAT7100()
        ElseIf varCatBKT7300 Then
            OpenCAT7300()
        End If
    End Sub
    Private Sub APRSOnLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APRSOnLineToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://aprs.fi", "APRS MAPS")

    End Sub

    Private Sub MenuPSKRep_Click(sender As Object, e As EventArgs) Handles MenuPSKRep.Click
        System.Diagnostics.Process.Start("https://pskreporter.info/pskmap.html", "PSK Report")
    End Sub

    ''' <summary>
    ''' Opens the online help when a network is available. Otherwise it opens the local index page,
    ''' from the Help folder for ITALIANO and from Help_en for every other language. If that file is
    ''' missing, nothing happens.
    ''' </summary>
    Private Sub OpenHelp()
        Try
            If My.Computer.Network.IsAvailable = True Then
                System.Diagnostics.Process.Start("https://www.bblogger.example/BBHelp/IndexBBH.htm", "HELP ON LINE")
            Else
                Dim filelang As String = Application.StartupPath & "\Help\index.htm"
                Dim filleng As String = Application.StartupPath & "\Help_en\index.htm"

                If BBL.MyLanguage = Lingua.ITALIANO Then
                    If IO.File.Exists(filelang) Then
                        System.Diagnostics.Process.Start(filelang)
                    End If
                Else
                    If IO.File.Exists(filleng) Then
                        System.Diagnostics.Process.Start(filleng)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub StatoPropagazione_Click(sender As Object, e As EventArgs) Handles StatoPropagazione.Click
        System.Diagnostics.Process.Start("https://www.voacap.com/hf/", "PROPAGATION")

    End Sub

    ''' <summary>
    ''' Opens FormLog in new-award mode with IDQSO set to 0.
    ''' </summary>
    Private Sub TollNewMyAward_Click(sender As Object, e As EventArgs) Handles TollNewMyAward.Click
        Dim f As FormLog = New FormLog
        f.isNewAward = True
        f.w.IDQSO = 0
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Viewing and editing personal awards both require an open log and at least one award in
    ''' BBL.ListOfMyAwards.
    ''' </summary>
    Private Sub TollViewMyAward_Click(sender As Object, e As EventArgs) Handles TollViewMyAward.Click
        Try
            If MyLogger Is Nothing Or BBL.ListOfMyAwards.Count = 0 Then
                Exit Sub
            End If
            Dim V As FormGestioneMyAward = New FormGestioneMyAward
            V.Show()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolEditMyAward_Click(sender As Object, e As EventArgs) Handles ToolEditMyAward.Click
        Try
            If MyLogger Is Nothing Or BBL.ListOfMyAwards.Count = 0 Then
                Exit Sub
            End If
            Dim F As FormSceltaMyAward = New FormSceltaMyAward
            F.Show()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuPathFinder_Click(sender As Object, e As EventArgs) Handles MenuPathFinder.Click
        System.Diagnostics.Process.Start("http://www.dxlabsuite.com/pathfinder/WebClient/?", "PATHFINDER")

    End Sub

    ''' <summary>
    ''' Skipped while QARTestAperta is set. The dialog is owned by this form.
    ''' </summary>
    Private Sub QARTestInterface_Click(sender As Object, e As EventArgs) Handles QARTestInterface.Click
        If MyLogger Is Nothing OrElse QARTestAperta Then Exit Sub
        Dim f As FormQARTest = New FormQARTest
        f.Owner = Me
        f.ShowDialog()
        f.Dispose()

    End Sub

    ''' <summary>
    ''' When a last log is recorded, a pending restart request (Riavviare = 1) is cleared on close,
    ''' so the next ScegliunLog does not trigger a restart from it.
    ''' </summary>
    Private Sub FormBase_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not LeggeFileIniBBlogger("MainConfiguration", "LastLogUsed") = "" Then
            If LeggeFileIniBBlogger("MainConfiguration", "Riavviare") = "1" Then
                    ScriviFileIniBBlogger("MainConfiguration", "Riavviare", "0")
            End If
        End If

    End Sub

    Private Sub BBLoggerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BBLoggerToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://www.bblogger.example/bblogger.htm", "BBLOGGER HOME PAGE")
    End Sub

    Private Sub BBLoggerForumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BBLoggerForumToolStripMenuItem.Click
        Process.Start("https://forum.bblogger.example/", "BBLOGGER FORUM")
    End Sub

    ''' <summary>
    ''' Picks the preview page from the stored Language value. An empty value means English, and any
    ''' other value is converted with Val and cast to Lingua.
    ''' </summary>
    Private Sub BBLoggerBetaPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BBLoggerBetaPageToolStripMenuItem.Click
        Dim lang As Lingua
        Dim lan As String = LeggeFileIniBBLogger("MainConfiguration", "Language")
        If lan = "" Then
            lang = Lingua.ENGLISH
        Else
            lang = CType(CInt(Val(lan)), Lingua)
        End If
        If lang = Lingua.ITALIANO Then
            Process.Start("https://preview.bblogger.example/bbloggertest.html", "BBLOGGER ANTEPRIMA")
        Else
            Process.Start("https://preview.bblogger.example/en/bblogger-test.html", "BBLOGGER ANTEPRIMA")
        End If


    End Sub

    ''' <summary>
    ''' Runs the update check on a separate thread so the network call does not hold up the window
    ''' during startup.
    ''' </summary>
    Private Sub CheckForUpdateAsync()
        updateThread = New Threading.Thread(New Threading.ThreadStart(AddressOf CheckForUpdateThread))
        updateThread.Start()
    End Sub

    ''' <summary>
    ''' Checks at most once per interval. A missing LastCheck forces a check. Interval comes from
    ''' the settings and defaults to 30 days, and a value below 1 turns the check off. For example,
    ''' with LastCheck ten days ago and an interval of 30, nothing is checked; at 30 days or more,
    ''' CheckForUpdate runs.
    ''' </summary>
    Private Sub CheckForUpdateThread()
        Dim lastcheck As DateTime = Nothing
        Dim update As Boolean = False
        Dim ris As String = LeggeFileIniBBlogger("CheckUpdateVersion", "LastCheck")
        If String.IsNullOrWhiteSpace(ris) Then
            lastcheck = DateTime.Today
            update = True
        Else
            lastcheck = DateTime.Parse(ris)
        End If

        ris = LeggeFileIniBBlogger("CheckUpdateVersion", "Interval")
        If String.IsNullOrWhiteSpace(ris) Then ris = "30"
        Dim interval As Integer = Integer.Parse(ris)

        If interval < 1 Then
            'update check disabled by user
            FermaUpdateThread()
            Exit Sub
        End If
        If (DateTime.Now - lastcheck).TotalDays >= interval Or update Then
            ris = CheckForUpdate()
            'no Net or WebConnection
            If String.IsNullOrWhiteSpace(ris) Or ris.Length < 2 Then
                ' An empty or one-character reply is treated as no connection. Today's date is
                ' stored as LastCheck in yyyy-MM-dd form, so the next check waits a full interval.
                ' Replies with content do not update LastCheck here.
                ScriviFileIniBBlogger("CheckUpdateVersion", "LastCheck", DateTime.Today.ToString("yyyy-MM-dd"))
                FermaUpdateThread()
                Exit Sub
            End If
            ' A leading ! selects message type 1 and a leading * selects type 2, with the new
            ' version after that character. posponi is True for this automatic check and False for
            ' the manual one.
            If ris(0) = "!" Then
                ShowUpdateMessageBox(ris.Substring(1), 1, True)
            End If

            If ris(0) = "*" Then
                ShowUpdateMessageBox(ris.Substring(1), 2, True)
            End If

        End If
        FermaUpdateThread()
    End Sub
    ''' <summary>
    ''' Stops the update thread if it is still alive; CheckForUpdateThread calls this on each of its
    ''' normal exits.
    ''' </summary>
    Private Sub FermaUpdateThread()
        If updateThread IsNot Nothing Then
            If updateThread.IsAlive Then
                updateThread.Abort()
            End If
        End If

    End Sub
    Private Sub ShowUpdateMessageBox(versione As String, tipo As Short, posponi As Boolean)
        ' Called from the update thread, so it calls itself again through Invoke to build and show
        ' FormUpdate on the UI thread. Invoke waits until the dialog is closed.
        If Me.InvokeRequired Then
            'chiama questa routine nel GUI thread
            Me.Invoke(Sub() Me.ShowUpdateMessageBox(versione, tipo, posponi))
        Else
            Dim updateNotify As New FormUpdate
            updateNotify.versione = versione
            updateNotify.tipo = tipo
            updateNotify.posponi = posponi
            updateNotify.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Manual check from the menu. It uses the same reply rules as the background check, but shows
    ''' the UpdateNoUpdate message for an empty reply and passes posponi as False.
    ''' </summary>
    Private Sub CheckBBLoggerUpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckBBLoggerUpdateToolStripMenuItem.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ris As String = CheckForUpdate()
        Cursor.Current = Cursors.Default
        If String.IsNullOrWhiteSpace(ris) Or ris.Length < 2 Then
            MsgBox(BBL.GetResource("UpdateNoUpdate"), MsgBoxStyle.Information)
            Exit Sub
        End If
        If ris(0) = "!" Then
            ShowUpdateMessageBox(ris.Substring(1), 1, False)
        End If

        If ris(0) = "*" Then
            ShowUpdateMessageBox(ris.Substring(1), 2, False)
        End If
    End Sub
End Class
