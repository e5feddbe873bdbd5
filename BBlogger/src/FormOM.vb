Imports BBlogger.ClassBBlogger

Public Class FormOM
    ''' <summary>
    ''' Record being edited, supplied by the caller before the form opens. An empty MYCALL makes the
    ''' form create a new user, a non-empty one makes it edit that user. Load and LoadCountry read
    ''' it, so it must not be Nothing when the form loads.
    ''' </summary>
    Public OMuser As OM

    ''' <summary>
    ''' Database ID of the loaded user, copied from OMuser.ID in ViewDataOM. It is the WHERE key for
    ''' the UPDATE in AggiornaUserOM and stays 0 for a new user.
    ''' </summary>
    Dim IDCall As Integer
    ''' <summary>
    ''' Callsign as it was when the record was loaded. AggiornaUserOM matches it to move the mylog
    ''' and viste rows and the current VistaLogOM over to the saved callsign.
    ''' </summary>
    Dim oldCall As String
 
    ''' <summary>
    ''' The selected index is stored directly as the language value, so the combo items must be in
    ''' the enum's declaration order; Load adds them from GetNames to keep that order. For example,
    ''' picking the second item stores 1, which is written to the ini file as "1" before the labels
    ''' are reloaded. Any exception is swallowed, leaving the language unchanged on screen.
    ''' </summary>
    Private Sub CmbLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbLanguage.SelectedIndexChanged
        Try
            BBL.MyLanguage = CmbLanguage.SelectedIndex
            ScriviFileIniBBlogger("MainConfiguration", "Language", CStr(CInt(BBL.MyLanguage)))
            MyLogger.LoadLanguage()
            LoadLanuage()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FormOM_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the reference to the caller's record; the form does not read it after closing.
        OMuser = Nothing
    End Sub

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    '==========================================
    ' SAVE DATA
    '==========================================
    Private Sub Btnsave_Click(sender As Object, e As EventArgs) Handles Btnsave.Click, Button1.Click, Button2.Click
        ' Btnsave, Button1 and Button2 all run this same validation and save, so all three buttons
        ' behave the same.
        If TextMycall.Text = String.Empty Then
            MsgBox(BBL.GetResource("MsgCallFieldEmpty"), MsgBoxStyle.Exclamation)
            TextMycall.Focus()
            Exit Sub
        End If

        If CmbDxcc.Text = String.Empty Then
            MsgBox("DXCC??", MsgBoxStyle.Exclamation)
            ' Selects the first country but still exits, so the user sees a valid value and has to
            ' click save again.
            CmbDxcc.SelectedIndex = 0
            Exit Sub
        End If
        Dim port As Integer = 587
        ' TryParse leaves port at 0 when the text is not a number, and the next check turns 0 or a
        ' negative number back into 587. For example, "abc" becomes 587 and "-25" becomes 587,
        ' while "465" is kept.
        Integer.TryParse(txtPort.Text, port)
        If port < 1 Then
            port = 587
        End If
        ' The normalised number is written back because both the INSERT and the UPDATE put
        ' txtPort.Text into the SQL unquoted, so the box must hold a plain integer.
        txtPort.Text = port.ToString

        ' A record loaded for editing has a callsign, so it is updated in place; an empty callsign
        ' means the form was opened to create a new user.
        If OMuser.MYCALL <> "" Then
            AggiornaUserOM()
        Else
            Inserisce_UserOM()
        End If

        'Update variable
        strMyLocator = ""
    End Sub

    '==========================================
    ' SAVE DATA DB
    '==========================================
    Private Sub Inserisce_UserOM()
        ' Duplicate check: GetMyDataOM fills the probe object by its MYCALL. If the callsign it
        ' comes back with equals the trimmed input, a row already exists, so the insert is
        ' refused.
        Dim OMcheck As New OM
        OMcheck.MYCALL = TextMycall.Text
        BBL.GetMyDataOM(OMcheck)
        If OMcheck.MYCALL = TextMycall.Text.Trim Then
            MsgBox(BBL.GetResource("String142"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' When no SMTP login name is given, the e-mail address is used as the login name. The
        ' test-mail button applies the same rule.
        If String.IsNullOrWhiteSpace(txtEmailUserName.Text) And Not String.IsNullOrWhiteSpace(TextEmailAddres.Text) Then
            txtEmailUserName.Text = TextEmailAddres.Text
        End If

        ' The column list and the VALUES list below are matched purely by position. Any column
        ' added, removed or reordered here must be changed at the same position in the values, or
        ' data lands in the wrong column.
        Dim query As String = String.Empty
        query = "INSERT INTO tabellauser ("
        query += "ADDRESS,"
        query += "CITY,"
        query += "EMAIL,"
        query += "EMAIL_PW,"
        query += "EMAIL_SMTP,"
        query += "LOCATOR,"
        query += "MYCALL,"
        query += "MYNAME,"
        query += "MYSURNAME,"
        query += "STATE,"
        query += "TYPEOM,"
        query += "ZIPCODE,"
        query += "EQSLUSER,"
        query += "EQSLPSW,"
        query += "LOTWUSER,"
        query += "LOTWPSW,"
        query += "RADIO,"
        query += "ANTENNA,"
        query += "CodeHRDNet,"
        query += "ENZOPSW,"
        query += "ENZOUSER,"
        query += "CLUBLOGMAIL,"
        query += "CLUBLOGPSW,"
        query += "TQSLPW,"
        query += "TQSLSTATION,"
        query += "HAMQTHPSW,"
        query += "HAMQTHUSER,"
        query += "EQSLNickName,"
        query += "EMAIL_USERNAME,"
        query += "EMAIL_PORT,"
        query += "EMAIL_SSL"
        query += ") VALUES ("

        query = query & CTsql(TextAddress.Text) & ","            'ADDRESS
        query = query & CTsql(TextCity.Text) & ","              'CITY
        query = query & CTsql(TextEmailAddres.Text) & ","       'EMAIL
        query = query & CTsql(txtEmailPassword.Text) & ","      'PASSWORD EMAIL
        query = query & CTsql(TextEmailSmtp.Text) & ","         'SMTP
        query = query & CTsql(TextLocator.Text) & ","           'LOCATORE
        query = query & CTsql(TextMycall.Text) & ","            'mycall
        query = query & CTsql(TextName.Text) & ","              'myname
        query = query & CTsql(TextSurname.Text) & ","           'mysurname
        query = query & CTsql(CmbDxcc.Text) & ","               'DXCC NAME
        ' The user type is stored as the combo index, which follows the TipoOM enum order because
        ' the items come from GetNames.
        query = query & CmbTipoOM.SelectedIndex & ","           'TYPE MY
        query = query & CTsql(TextZIP.Text) & ","               'ZIP CODE
        query = query & CTsql(TextEqslUser.Text) & ","          'EQSL USER
        query = query & CTsql(TextEqslPsw.Text) & ","           'EQSL PSW
        query = query & CTsql(TextLoTwUser.Text) & ","          'LOTW USER
        query = query & CTsql(TextLoTwPsw.Text) & ","           'LOTW PSW
        query = query & CTsql(TextRig.Text) & ","               'RIG OM
        query = query & CTsql(TextAntenna.Text) & ","           'antenna
        query = query & CTsql(TextCodeHrdnet.Text) & ","        'CODE HRDLOG.NET
        query = query & CTsql(TextPwAlravioLog.Text) & ","         'ALRAVIO LOG PSW
        query = query & CTsql(TextUserAlravioLog.Text) & ","       'ALRAVIO LOG USER
        query = query & CTsql(TextMailClubLog.Text) & ","       'EMAIL CLUBLOG.ORG
        query = query & CTsql(TextPswClubLog.Text) & ","        'PASSWORD CLUBLOG.ORG
        query = query & CTsql(TextPwTQSL.Text) & ","            'PASSWORD TQSL LOGGER
        query = query & CTsql(TextTqslStation.Text) & ","       'STATION DEFAULT TQSL
        query = query & CTsql(TextPwHamQth.Text) & ","          'PASSWORD HAMQTH.COM
        query = query & CTsql(TextUserHamQth.Text) & ","        'USER HAMQTH.COM
        query = query & CTsql(TextEqslNickName.Text) & ","      'NICKNAME DEFAULT EQSL
        query = query & CTsql(txtEmailUserName.Text) & ","      'EMAIL USERNAME
        query = query & txtPort.Text & ","                      'EMAIL PORT
        query = query & CTsql(cmbSSL.Text) & ")"                'EMAIL SSL
        ' A return value of 0 from ExecSqlOnDBLog counts as success. Only then does the form
        ' close; on failure it stays open with the entered data, so the user can correct it and
        ' retry.
        If CInt(BBL.ExecSqlOnDBLog(query)) = 0 Then
            Me.Cursor = Cursors.Default
            MsgBox(BBL.GetResource("MsgDatasavedOK"), MsgBoxStyle.Information)
        Else
            Me.Cursor = Cursors.Default
            MsgBox(BBL.GetResource("MsgDataNOsaved"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    '=====================================
    ' UPDATE DATA OM
    '=====================================
    Private Sub AggiornaUserOM()
        ' Same column set as the INSERT, but each column is named here, so order does not matter.
        ' The row is chosen by IDCall, not by callsign, so an edited callsign still updates the
        ' same row.
        Me.Cursor = Cursors.WaitCursor
        If String.IsNullOrWhiteSpace(txtEmailUserName.Text) And Not String.IsNullOrWhiteSpace(TextEmailAddres.Text) Then
            txtEmailUserName.Text = TextEmailAddres.Text
        End If

        Dim query As String = ""
        query = "UPDATE tabellauser SET "
        query = query & "ADDRESS= " & CTsql(TextAddress.Text) & ","
        query = query & "CITY= " & CTsql(TextCity.Text) & ","
        query = query & "EMAIL= " & CTsql(TextEmailAddres.Text) & ","
        query = query & "EMAIL_PW= " & CTsql(txtEmailPassword.Text) & ","
        query = query & "EMAIL_SMTP= " & CTsql(TextEmailSmtp.Text) & ","
        query = query & "LOCATOR= " & CTsql(TextLocator.Text) & ","
        query = query & "MYCALL= " & CTsql(TextMycall.Text) & ","
        query = query & "MYNAME= " & CTsql(TextName.Text) & ","
        query = query & "MYSURNAME= " & CTsql(TextSurname.Text) & ","
        query = query & "STATE=" & CTsql(CmbDxcc.Text) & ","
        query = query & "TYPEOM= " & CmbTipoOM.SelectedIndex & ","
        query = query & "ZIPCODE= " & CTsql(TextZIP.Text) & ","
        query = query & "EQSLUSER= " & CTsql(TextEqslUser.Text) & ","
        query = query & "EQSLPSW= " & CTsql(TextEqslPsw.Text) & ","
        query = query & "LOTWUSER= " & CTsql(TextLoTwUser.Text) & ","
        query = query & "LOTWPSW= " & CTsql(TextLoTwPsw.Text) & ","
        query = query & "RADIO= " & CTsql(TextRig.Text) & ","
        query = query & "ANTENNA= " & CTsql(TextAntenna.Text) & ","
        query = query & "CodeHRDNet= " & CTsql(TextCodeHrdnet.Text) & ","
        query = query & "ENZOPSW= " & CTsql(TextPwAlravioLog.Text) & ","
        query = query & "ENZOUSER= " & CTsql(TextUserAlravioLog.Text) & ","
        query = query & "CLUBLOGMAIL= " & CTsql(TextMailClubLog.Text) & ","
        query = query & "CLUBLOGPSW= " & CTsql(TextPswClubLog.Text) & ","
        query = query & "TQSLPW= " & CTsql(TextPwTQSL.Text) & ","
        query = query & "TQSLSTATION= " & CTsql(TextTqslStation.Text) & ","
        query = query & "HAMQTHPSW= " & CTsql(TextPwHamQth.Text) & ","
        query = query & "HAMQTHUSER= " & CTsql(TextUserHamQth.Text) & ","
        query = query & "EQSLNickName= " & CTsql(TextEqslNickName.Text) & ","
        query = query & "EMAIL_USERNAME= " & CTsql(txtEmailUserName.Text) & ","
        query = query & "EMAIL_PORT= " & txtPort.Text & ","
        query = query & "EMAIL_SSL= " & CTsql(cmbSSL.Text)
        query = query & " WHERE ID=" & IDCall
        ' Runs only after the user row is saved: existing log and view rows still carry oldCall
        ' and are moved to the current callsign. The results of these two statements are not
        ' checked.
        If CInt(BBL.ExecSqlOnDBLog(query)) = 0 Then
            query = "UPDATE mylog SET"
            query = query & " MYCALL= " & CTsql(TextMycall.Text)
            query = query & " WHERE MYCALL=" & CTsql(oldCall)
            BBL.ExecSqlOnDBLog(query)

            query = "UPDATE viste SET"
            query = query & " MYCALL= " & CTsql(TextMycall.Text)
            query = query & " WHERE MYCALL=" & CTsql(oldCall)
            BBL.ExecSqlOnDBLog(query)

            ' The cached view only holds the old callsign if it belonged to this user. In that
            ' case it is reloaded by its LOGNAME so it picks up the renamed rows.
            If VistaLogOM.MYCALL = oldCall Then
                VistaLogOM = BBL.GetMyVistaData(VistaLogOM.LOGNAME)
            End If
            Me.Cursor = Cursors.Default
            MsgBox(BBL.GetResource("MsgDatasavedOK"), vbInformation)
        Else
            Me.Cursor = Cursors.Default
            MsgBox(BBL.GetResource("MsgDataNOsaved"), vbCritical)
            Exit Sub
        End If
        Me.Close()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub FormOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' LoadCountry must run after the form's controls exist and before the user data is shown,
        ' because it both fills the DXCC list and selects OMuser.STATE in it.
        LoadLanuage()
        LoadCountry()
        ' A new user gets the type list with its first entry selected and focus on the callsign.
        ' An existing user gets the callsign box locked, so the key being edited stays fixed, and
        ' ViewDataOM fills the type list itself.
        If OMuser.MYCALL = "" Then
            For Each item In [Enum].GetNames(GetType(ClassBBlogger.TipoOM))
                CmbTipoOM.Items.Add(item)
            Next
            CmbTipoOM.Text = CmbTipoOM.Items(0)
            TextMycall.Select()
        Else
            TextMycall.Enabled = False
            ViewDataOM()
        End If

        For Each item In [Enum].GetNames(GetType(ClassBBlogger.Lingua))
            CmbLanguage.Items.Add(item)
        Next

        ' Selects the current language by name, which works because the items are the enum's own
        ' names.
        CmbLanguage.Text = BBL.MyLanguage.ToString

        ' Gives a record without a valid port the default 587, both in the box and in the object,
        ' so a later save or test starts from a usable value.
        If OMuser.EMAIL_PORT < 1 Then
            txtPort.Text = "587"
            OMuser.EMAIL_PORT = 587
        End If

    End Sub
    '==================================
    ' LOAD LANGUAGE
    '==================================
    Private Sub LoadLanuage()
        ' Reloads only these labels from the resources; CmbLanguage_SelectedIndexChanged calls it
        ' so a language change takes effect without reopening the form.
        LblAddress.Text = BBL.GetResource("String161")
        LblCity.Text = BBL.GetResource("String160")
        LblName.Text = BBL.GetResource("String158")
        LblSurname.Text = BBL.GetResource("String159")
        LblAbbonamentoQRZ.Text = BBL.GetResource("AbbonamentoQRZ")

    End Sub
    '==================================
    ' LOAD COUNTRY OM DXCC
    '==================================
    Private Sub LoadCountry()
        ' Clears first so a repeated call does not duplicate entries. The list then gets the
        ' country names, which are the dictionary values, in the enumerator's order. Any failure
        ' is swallowed, leaving the list partly filled.
        Try
            CmbDxcc.Items.Clear()
            Dim SortedValues As IDictionaryEnumerator
            SortedValues = BBL.ObjDxcc.ListCountries.GetEnumerator
            Do While SortedValues.MoveNext
                Dim entry As DictionaryEntry = CType(SortedValues.Current, DictionaryEntry)
                CmbDxcc.Items.Add(entry.Value)
            Loop
            ' Selects the stored country. For a new user this is whatever STATE the caller's
            ' OMuser holds.
            CmbDxcc.Text = OMuser.STATE

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the type list before reading the record so that setting CmbTipoOM.Text from TYPEOM can
    ''' match an item.
    ''' </summary>
    Private Sub ViewDataOM()
        'TIPO OM
        For Each item In [Enum].GetNames(GetType(TipoOM))
            CmbTipoOM.Items.Add(item)
        Next
        CmbTipoOM.Text = CmbTipoOM.Items(0)

        ' Reloads OMuser from the database by its callsign, so the form shows the stored values
        ' rather than whatever the caller passed in.
        BBL.GetMyDataOM(OMuser)

        TextAddress.Text = OMuser.ADDRESS
        TextCity.Text = OMuser.CITY
        TextEmailAddres.Text = OMuser.EMAIL
        txtEmailPassword.Text = OMuser.EMAIL_PW
        TextEmailSmtp.Text = OMuser.EMAIL_SMTP
        TextLocator.Text = OMuser.LOCATOR
        TextMycall.Text = OMuser.MYCALL
        TextName.Text = OMuser.MYNAME
        CmbDxcc.Text = OMuser.STATE
        TextSurname.Text = OMuser.MYSURNAME
        TextZIP.Text = OMuser.MYZIP
        TextEqslUser.Text = OMuser.EQSLUSER
        TextEqslPsw.Text = OMuser.EQSLPSW
        TextLoTwPsw.Text = OMuser.LOTWPSW
        TextLoTwUser.Text = OMuser.LOTWUSER
        TextRig.Text = OMuser.RADIO
        TextAntenna.Text = OMuser.ANTENNA
        CmbTipoOM.Text = OMuser.TYPEOM.ToString
        ' These two values become the keys AggiornaUserOM uses for the UPDATE and for moving
        ' related rows.
        IDCall = OMuser.ID
        oldCall = OMuser.MYCALL

        TextCodeHrdnet.Text = OMuser.CodeHRDNet
        TextPwAlravioLog.Text = OMuser.ENZO_PW
        TextUserAlravioLog.Text = OMuser.ENZO_USER
        TextMailClubLog.Text = OMuser.CLUBLOG_MAIL
        TextPswClubLog.Text = OMuser.CLUBLOG_PSW
        TextPwTQSL.Text = OMuser.TQSL_PW
        TextTqslStation.Text = OMuser.TQSL_STATION
        TextPwHamQth.Text = OMuser.HAMQTH_PSW
        TextUserHamQth.Text = OMuser.HAMQTH_USER
        ' The HamQTH user name defaults to the callsign when none is stored.
        If TextUserHamQth.Text = "" Then TextUserHamQth.Text = OMuser.MYCALL
        TextEqslNickName.Text = OMuser.EqslQTHNickname
        txtEmailUserName.Text = OMuser.EMAIL_USERNAME
        txtPort.Text = OMuser.EMAIL_PORT.ToString
        cmbSSL.Text = OMuser.EMAIL_SSL

    End Sub

    Private Sub btnGmailTips_Click(sender As Object, e As EventArgs) Handles btnGmailTips.Click
        ' The resource text holds literal "\n" sequences, which are turned into real line breaks
        ' for the message box.
        MessageBox.Show(BBL.GetResource("GMailTips").Replace("\n", Environment.NewLine), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnTestEmail_Click(sender As Object, e As EventArgs) Handles btnTestEmail.Click

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The test uses a temporary object built from the unsaved fields. The settings can be
        ' tried out before they are stored, and OMuser is left unchanged.
        Dim Tempom As New OM
        Tempom.EMAIL = TextEmailAddres.Text
        Tempom.EMAIL_SMTP = TextEmailSmtp.Text
        Tempom.EMAIL_PW = txtEmailPassword.Text
        Tempom.EMAIL_SSL = cmbSSL.Text
        Dim port As Integer = 587
        ' Same port rule as the save handler: unparsable or non-positive values become 587, and
        ' the corrected number is shown.
        Integer.TryParse(txtPort.Text, port)
        If port < 1 Then
            port = 587
            txtPort.Text = port.ToString
        End If
        Tempom.EMAIL_PORT = port
        If String.IsNullOrWhiteSpace(txtEmailUserName.Text) Then txtEmailUserName.Text = Tempom.EMAIL
        Tempom.EMAIL_USERNAME = txtEmailUserName.Text

        Dim result As String
        Dim strFileQsl As String = System.Windows.Forms.Application.StartupPath & "\QslEmail\cover.png"
        ' The test message is sent to the configured address itself, with cover.png from the
        ' application's QslEmail folder passed as the attachment path.
        result = BBL.InviaEmail(Tempom, Tempom.EMAIL, "Test e-mail from BBLogger", BBL.GetResource("EmailInviataOK"), strFileQsl, 15000)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Dim msgIcon As MessageBoxIcon = MessageBoxIcon.Error
        ' An empty result counts as success and is replaced by the success text. Any other text is
        ' shown as the error message.
        If String.IsNullOrWhiteSpace(result) Then
            result = BBL.GetResource("EmailInviataOK")
            msgIcon = MessageBoxIcon.Information
        End If
        MessageBox.Show(result, "BBLogger", MessageBoxButtons.OK, msgIcon)
    End Sub

End Class
