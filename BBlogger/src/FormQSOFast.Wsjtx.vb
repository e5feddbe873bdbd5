' Brings data from an external WSJT-X or JTDX session into the fast QSO form, and fills the form's
' band, mode and propagation lists. A polling routine reads a temp file under WSJT_I and skips
' content identical to the last file it handled. It parses the text through CaricaWsjtxClass into
' the shared wsjtxClass, then copies call, mode, frequency, reports, locator and, for record type
' 5, times and extra fields into the controls, optionally logging the QSO. Callsign changes from
' that file, the clipboard or the keyboard all go through FindDataCall for name, QTH and locator.
' timerWsjtx is cleared while a file is processed, and wsjtxClass.letta is reset to 0 once
' handled.
Option Explicit On
Option Infer Off


Imports BBlogger.ModuleGlobal
Imports System.Math
Imports System.IO
Imports System.Threading


Partial Public Class FormQSOFast
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbRsts As System.Windows.Forms.ComboBox
    Friend WithEvents CmbRstr As System.Windows.Forms.ComboBox
    Friend WithEvents CmbModo As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBanda As System.Windows.Forms.ComboBox
    Friend WithEvents TextFreq As System.Windows.Forms.TextBox
    Friend WithEvents POWER As System.Windows.Forms.NumericUpDown
    Friend WithEvents CmbSatmode As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSat As System.Windows.Forms.ComboBox
    Friend WithEvents CmbProp As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Polled handler for one exchange file. The file is renamed to wsjt_i_pre.tmp after reading,
    ''' and the next file is compared against that copy, so a repeated identical payload is deleted
    ''' unprocessed instead of being applied or logged twice.
    ''' </summary>
    Private Sub timerWsjtxSub()

        Try

            If Now.Second Mod 2 = 0 Then Exit Sub 'sorgente di errore durante il refresh grafico

            If Not File.Exists(Path.GetTempPath & "WSJT_I\wsjt_i.tmp") Then Exit Sub

            Dim buonFine As Boolean = True

            ' Cleared before any file work and set back to True on every later exit, including the
            ' catch, so it stays False only while one file is being handled.
            timerWsjtx = False
            Dim Lettura As String = File.ReadAllText(Path.GetTempPath & "WSJT_I\wsjt_i.tmp")

            If String.IsNullOrWhiteSpace(Lettura) Then
                File.Delete(Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
                timerWsjtx = True
                Exit Sub
            End If

            If File.Exists(Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp") Then
                If File.ReadAllText(Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp") = Lettura Then
                    File.Delete(Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
                    timerWsjtx = True
                    Exit Sub
                Else
                    File.Delete(Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp")
                End If
            End If

            ' The current file becomes the reference copy before parsing, so it counts as seen
            ' even if parsing or logging throws below.
            File.Move(Path.GetTempPath & "WSJT_I\wsjt_i.tmp", Path.GetTempPath & "WSJT_I\wsjt_i_pre.tmp")

            CaricaWsjtxClass(Lettura)

            ' Record types 1 and 5 both update the live fields; type 5 additionally carries the
            ' finished QSO data handled in the next block.
            If wsjtxClass.letta = 1 Or wsjtxClass.letta = 5 Then
                If Not String.IsNullOrWhiteSpace(wsjtxClass.id) Then chkWsjtx.Text = wsjtxClass.id
                ' FindDataCall clears and refills TextLOC, so it must run before the locator step
                ' below, letting the WSJT locator override the lookup result when they differ.
                If wsjtxClass.nominativo <> TextCall.Text Then
                    TextCall.Text = wsjtxClass.nominativo
                    TextCall.Modified = True
                    FindDataCall()
                End If
                If CmbModo.Text <> wsjtxClass.modo Then
                    CmbModo.Text = wsjtxClass.modo
                End If
                If wsjtxClass.fr > 0 Then
                    Lettura = ConvertiFrequenza(wsjtxClass.fr)
                    If Lettura <> TextFreq.Text Then
                        TraslateFreqBKT(wsjtxClass.fr)
                        TextFreq.Text = Lettura
                    End If
                End If
                CmbRsts.Text = CovertiRstFT(wsjtxClass.rptSend)
                ' A longer locator already in the box is kept when it begins with the incoming
                ' one, e.g. box "JN45AB" with incoming "JN45" stays as is. Box "JN44CD" does not
                ' begin with "JN45", so it is replaced by "JN45".
                If Not String.IsNullOrWhiteSpace(wsjtxClass.loc) AndAlso wsjtxClass.loc <> TextLOC.Text Then
                    If TextLOC.TextLength >= wsjtxClass.loc.Length Then
                        Lettura = TextLOC.Text.Substring(0, wsjtxClass.loc.Length)
                        If Lettura <> wsjtxClass.loc Then TextLOC.Text = wsjtxClass.loc
                    Else
                        TextLOC.Text = wsjtxClass.loc
                    End If
                    If String.IsNullOrWhiteSpace(TextLOC.Text) Then TextLOC.Text = wsjtxClass.loc
                    TextLOC.Text = TextLOC.Text.ToUpper
                End If
                Me.Refresh()
            End If

            If wsjtxClass.letta = 5 Then
                'dati ordine 5
                timeOnWsjt = True
                BtnDate.BackColor = Drawing.Color.Red
                BtnDate.Text = "M"
                Dim y1 As Integer
                Dim m1 As Integer
                Dim d1 As Integer
                Dim h1 As Integer
                Dim mi1 As Integer
                Dim s1 As Integer
                ' inizio and fine are read by fixed positions: year at 0-3, month at 5-6, day at
                ' 8-9, hour at 11-12, minute at 14-15, second at 17-18. Separator characters are
                ' ignored. A string shorter than 19 characters throws in Substring and ends in the
                ' catch.
                Integer.TryParse(wsjtxClass.inizio.Substring(0, 4), y1)
                Integer.TryParse(wsjtxClass.inizio.Substring(5, 2), m1)
                Integer.TryParse(wsjtxClass.inizio.Substring(8, 2), d1)
                Integer.TryParse(wsjtxClass.inizio.Substring(11, 2), h1)
                Integer.TryParse(wsjtxClass.inizio.Substring(14, 2), mi1)
                Integer.TryParse(wsjtxClass.inizio.Substring(17, 2), s1)
                Dim start As DateTime = New DateTime(y1, m1, d1, h1, mi1, s1)
                DatePicker.Value = start
                TimePicker.Value = start
                Integer.TryParse(wsjtxClass.fine.Substring(0, 4), y1)
                Integer.TryParse(wsjtxClass.fine.Substring(5, 2), m1)
                Integer.TryParse(wsjtxClass.fine.Substring(8, 2), d1)
                Integer.TryParse(wsjtxClass.fine.Substring(11, 2), h1)
                Integer.TryParse(wsjtxClass.fine.Substring(14, 2), mi1)
                Integer.TryParse(wsjtxClass.fine.Substring(17, 2), s1)
                Dim fine As DateTime = New DateTime(y1, m1, d1, h1, mi1, s1)
                TimePicker2.Value = fine

                CmbRstr.Text = CovertiRstFT(wsjtxClass.rptRx)
                If Not String.IsNullOrWhiteSpace(wsjtxClass.txpower) Then
                    'decimal sent
                    Dim potenza As Decimal
                    Decimal.TryParse(wsjtxClass.txpower, potenza)
                    If potenza > 0 Then POWER.Value = potenza
                End If
                If Not String.IsNullOrWhiteSpace(wsjtxClass.comments) Then
                    TextComment.Text = wsjtxClass.comments
                End If
                CmbProp.Text = wsjtxClass.propagazione
                CmbSat.Text = wsjtxClass.satellite
                CmbSatmode.Text = wsjtxClass.satmodo
                Me.Refresh()

                'salvattaggio automatico in retro-invio
                If chkWsjtxAutoSave.Checked Then
                    ' Auto-save only when the QSO end time is within 30 minutes of the current UTC
                    ' time, in either direction. Otherwise buonFine turns False and the warning
                    ' box is shown after this block.
                    If Abs(DateTime.Now.ToUniversalTime.Subtract(fine).TotalMinutes) > 30 Then
                        'non salvo il qso
                        buonFine = False
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        Me.Refresh()
                        ' The half-second pause follows a refresh so the filled-in fields and wait
                        ' cursor are displayed before LogInDB runs.
                        Thread.Sleep(500)
                        LogInDB()
                        timeOnWsjt = False
                        Me.Cursor = Cursors.Default
                    End If
                End If
                ' For a JTDX source the helper executable is started again after a two-second
                ' wait. If it cannot start, the WSJT link is switched off both in the checkbox and
                ' in the ini file.
                If Not String.IsNullOrWhiteSpace(wsjtxClass.id) AndAlso wsjtxClass.id.ToString.ToUpper = "JTDX" Then
                    'avvio saetta
                    System.Threading.Thread.Sleep(2000)
                    If Not AvviaWsjt_iExe() Then
                        chkWsjtx.Checked = False
                        ScriviFileIniBBLogger("WSJT_I", "WSJT-X", "0")
                    End If
                End If


            End If

            If buonFine = False Then MsgBox(BBL.GetResource("WsjtxVerificaQSO"), MsgBoxStyle.MsgBoxSetForeground, BBL.GetResource("WsjtxAttenzione"))

            'imposto letto
            wsjtxClass.letta = 0

            timerWsjtx = True

        Catch ex As Exception
            'imposto letto
            wsjtxClass.letta = 0
            timerWsjtx = True
            timeOnWsjt = False
            Me.Cursor = Cursors.Default
            MsgBox(BBL.GetResource("WsjtxVerificaQSO"), MsgBoxStyle.MsgBoxSetForeground, BBL.GetResource("WsjtxAttenzione"))
        End Try

    End Sub

    Private Function AvviaWsjt_iExe() As Boolean
        Dim ip As String = LeggeFileIniBBLogger("WSJT_I", "IP")
        Dim porta As String = LeggeFileIniBBLogger("WSJT_I", "Port")
        Dim programma As String = LeggeFileIniBBLogger("WSJT_I", "Programma")
        Dim pathdb As String = LeggeFileIniBBLogger("WSJT_I", "Path")
        Dim modoDB As String = LeggeFileIniBBLogger("WSJT_I", "Modo")
        Dim msgID As String = LeggeFileIniBBLogger("WSJT_I", "MsgID")

        If String.IsNullOrWhiteSpace(ip) Then ip = "127.0.0.1"
        If String.IsNullOrWhiteSpace(porta) Then porta = "2237"
        If String.IsNullOrWhiteSpace(programma) Then programma = "WSJT-X"
        If String.IsNullOrWhiteSpace(pathdb) Then pathdb = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\WSJT-X\wsjtx_log.adi"
        If String.IsNullOrWhiteSpace(modoDB) Then modoDB = "ADIF"
        If String.IsNullOrWhiteSpace(msgID) Then msgID = "5"
        chkWsjtx.Text = programma
        If modoDB = "UDP" Then
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), ip & " " & porta & " 0 " & msgID)
        Else
            If Not File.Exists(pathdb) Then
                MsgBox(BBL.GetResource("WsjtxErroreFile"), MsgBoxStyle.OkOnly)
                Return False
            End If
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), "File """ & pathdb & """")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Takes clipboard text of 3 to 19 characters as a callsign when it differs from the current
    ''' one. The clipboard is cleared first, so the same text is not picked up again on a later
    ''' check.
    ''' </summary>
    Private Sub CheckClipBoard()

        'controlla se c'e' un call negli appunti
        Dim inclip As String = My.Computer.Clipboard.GetText

        If Not String.IsNullOrWhiteSpace(inclip) AndAlso (inclip.Length > 2 And inclip.Length < 20) Then
            If inclip <> TextCall.Text Then
                My.Computer.Clipboard.Clear()
                TextCall.Text = inclip
                TextCall.Modified = True
                FindDataCall()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up operator data only when TextCall was edited. Modified is reset at once, so repeated
    ''' triggers from Leave, the clipboard or the WSJT file do not repeat the lookup. Name, QTH and
    ''' locator are cleared before the QSOLOG is built, so the lookup starts from empty values
    ''' rather than the previous station's. The online path runs when ChkInternet is checked or
    ''' forzainternet is passed, and logOnLine records which path ran. Exceptions are swallowed, and
    ''' the cursor is restored after the Try in all cases.
    ''' </summary>
    Private Sub FindDataCall(Optional forzainternet As Boolean = False)

        Try

            If TextCall.Modified Then

                TextCall.Modified = False
                If TextCall.Text <> String.Empty Then

                    Me.Cursor = Cursors.WaitCursor

                    TextNameOM.Text = String.Empty
                    TextQth.Text = String.Empty
                    TextLOC.Text = String.Empty

                    Dim qso As New ClassBBlogger.QSOLOG

                    qso.CALLSIGN = TextCall.Text.Trim
                    qso.DATAUTC_ON = DatePicker.Value
                    qso.QTH = TextQth.Text
                    qso.NAMEOM = TextNameOM.Text
                    qso.LOCATOR = TextLOC.Text
                    qso.COMMENT = TextComment.Text


                    If Not ChkInternet.Checked And Not forzainternet Then
                        Dim paesi As ArrayList = Nothing
                        AW.GetAllReferenceOfThisCall(qso, False, paesi, False, False, False, False)
                        logOnLine = False
                    Else
                        Dim paesi As ArrayList = Nothing
                        AW.GetAllReferenceOfThisCall(qso, True, paesi, False, False, UsaQRZ, UsaHamQth)
                        logOnLine = True
                    End If


                    TextQth.Text = qso.QTH
                    TextNameOM.Text = qso.NAMEOM
                    TextLOC.Text = qso.LOCATOR

                    qso = Nothing

                End If

                ' Runs even when the call box is empty, so the local-manager colour always follows
                ' the current text.
                CambiaColoreLocalManager(BBL.EsisteLocalManager(TextCall.Text))
            End If

        Catch ex As Exception
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Turns a numeric report into a signed two-digit form. "-15" and "-05" are already 3
    ''' characters and are returned unchanged. "7" becomes "+7" and then "+07". "-5" keeps its sign
    ''' and becomes "-05". "12" becomes "+12" and is returned as is.
    ''' </summary>
    Private Function CovertiRstFT(rst As String) As String
        If String.IsNullOrWhiteSpace(rst) Then Return ""
        If rst.Length = 3 Then Return rst
        If rst.Substring(0, 1) <> "-" Then rst = "+" & rst

        If rst.Length = 3 Then
            Return rst
        Else
            rst = rst.Substring(0, 1) & "0" & rst.Substring(1, 1)
            Return rst
        End If

    End Function

    ''' <summary>
    ''' Enter in the call box jumps to the band list; the lookup itself happens on Leave.
    ''' </summary>
    Private Sub TextCall_KeyDown(sender As Object, e As KeyEventArgs) Handles TextCall.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmbBanda.Select()
        End If
    End Sub

    Private Sub TextCall_Leave(sender As Object, e As EventArgs) Handles TextCall.Leave

        If TextCall.Modified Then FindDataCall()

    End Sub

    ''' <summary>
    ''' Fills the band and mode lists from ";"-separated flag strings, where position i holds True
    ''' or False for enum value i. The final element, which follows the trailing ";", is not read.
    ''' For example, "True;False;True;" adds only enum values 0 and 2. If nothing is flagged, or the
    ''' string is empty, every enum name is listed. Underscores are removed from band and
    ''' propagation names.
    ''' </summary>
    Private Sub LoadFavorite()

        Dim intc As Integer = 0
        Dim myEnumBand As ClassBBlogger.OMBand = 0
        Dim myEnumMode As ClassBBlogger.OMMode = 0

        CmbBanda.Items.Clear()
        CmbModo.Items.Clear()


        If VistaLogOM.FAVORITEBANDS.Length >= 1 Then
            Dim BandArray As String() = VistaLogOM.FAVORITEBANDS.Split(";")
            For intc = 0 To BandArray.Length - 2
                If BandArray(intc) = True Then
                    myEnumBand = CType(intc, ClassBBlogger.OMBand)
                    CmbBanda.Items.Add(myEnumBand.ToString.Replace("_", ""))
                End If
            Next
            If CmbBanda.Items.Count = 0 Then
                For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    CmbBanda.Items.Add(s.Replace("_", ""))
                Next
            End If

        Else
            For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                CmbBanda.Items.Add(s.Replace("_", ""))
            Next
        End If

        If VistaLogOM.FAVORITEMODES.Length >= 1 Then
            Dim ModeArray As String() = VistaLogOM.FAVORITEMODES.Split(";")

            For intc = 0 To ModeArray.Length - 2
                If ModeArray(intc) = True Then
                    myEnumMode = CType(intc, ClassBBlogger.OMMode)
                    CmbModo.Items.Add(myEnumMode.ToString)
                End If
            Next

            If CmbModo.Items.Count = 0 Then
                For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                    CmbModo.Items.Add(s)
                Next
            End If

        Else
            For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                CmbModo.Items.Add(s)
            Next
        End If
        ' Custom modes are appended in every case, after the favourite or full mode list.
        For Each s As String In VistaLogOM.CustomModes
            CmbModo.Items.Add(s)
        Next

        ' The leading blank entry lets propagation and satellite mode be left unset.
        CmbProp.Items.Add("")
        For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.ViaMode))
            CmbProp.Items.Add(s.Replace("_", ""))
        Next

        CmbSatmode.Items.Add("")
        For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.satmode))
            CmbSatmode.Items.Add(s)
        Next

        Try
            Dim inifileValue As String
            inifileValue = ""
            inifileValue = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultBand")
            If inifileValue = "" Then
                CmbBanda.SelectedIndex = 0
            Else
                ' If the saved default does not match an item and the combo reads back empty, it
                ' is added as a new item and selected, so a stored value is never silently lost.
                CmbBanda.Text = inifileValue
                If CmbBanda.Text = "" Then
                    CmbBanda.Items.Add(inifileValue)
                    CmbBanda.Text = inifileValue
                End If
            End If
            inifileValue = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultMode")
            If inifileValue = "" Then
                CmbModo.SelectedIndex = 0
            Else
                CmbModo.Text = inifileValue
                If CmbModo.Text = "" Then
                    CmbModo.Items.Add(inifileValue)
                    CmbModo.Text = inifileValue
                End If
            End If
        Catch ex As Exception
        End Try

        ' Runs only after both lists and their default selections are set, since ChangeBand works
        ' from the selected band.
        LoadSat()
        ChangeBand()

    End Sub

End Class
