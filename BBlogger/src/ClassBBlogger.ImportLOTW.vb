' Imports LoTW ADIF exports into the log database. ImportAdifLOTW applies QSL confirmations and
' ImportAdifGrantedLOTW applies DXCC credit grants. Each reads the whole file in upper case, cuts
' it at <EOH>, splits the records on <EOR> and splits each record on "<" into tag pieces. Every
' record becomes a QSOLOG that goes to CheckConfirmQsoLotw or CheckGrantedQsoLotw; these look up
' matching mylog rows, update their LoTW state through Aggiornamento_EQSL_LOTW and return an
' SqlState that drives the ProcessAdifImport and AdifNotImported events and the per-run report
' files. WriteMatchQsoLotw is a standalone helper that appends one line to a text file.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Math
Imports System.IO
Imports System.Xml.Serialization
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Data.OleDb.OleDbConnection
Imports System.Windows.Forms.Clipboard
Imports BBlogger.ClassBBlogger
Imports JRO
Imports AxMMVARILib
Imports MimeKit
Imports MailKit
Imports MailKit.Security
Imports MailKit.Net.Pop3
Imports MailKit.Net.Smtp
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Returns the number of new LoTW confirmations. It is measured as the change in
    ''' GetLOTWQslStatus between before and after the run, not counted per record. The user must
    ''' confirm before anything is written; answering No returns 0.
    ''' </summary>
    Public Function ImportAdifLOTW(ByVal FileAdif As String) As Integer
        Dim PrgAvanzamento As New FormWaiting
        Dim NumNewConferme As Integer = 0
        Try
            Dim Sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FileAdif) 'apre stream lettura da file
            ' The whole file is upper-cased once so every tag test below can use upper-case names;
            ' band values are lowered again when stored.
            Dim ContenutoAdif As String = Sr.ReadToEnd().ToUpper()
            Sr.Close()
            Dim Stato As SqlState
            Dim NumEntry As Integer = 0
            Dim NumNewEntry As Integer = 0
            Dim ConfermeBeforeImport As Integer = 0
            Dim OneQso As New QSOLOG
            Dim isNew As Boolean = False
            Dim DataQso As String = String.Empty
            Dim OraQso As String = String.Empty
            ' Both report names share the same minute-resolution stamp, so the error and confirmed
            ' reports of one run can be found together.
            Dim ErrFileName As String = "Error_LoTw_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim ConfFileName As String = "Confirmed_LoTw_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim ADifName As String = String.Empty
            Dim sql As String = ""
            ADifName = NomeAdif(ContenutoAdif)
            ' Only files whose NomeAdif result contains "LOTW" are processed; any other file ends
            ' with the invalid-ADIF message and a return of 0.
            If ADifName.Contains("LOTW") Then
                ADifName = String.Empty
                ' Confirmation count taken before any update. It is subtracted at the end to
                ' report how many confirmations this run added.
                ConfermeBeforeImport = GetLOTWQslStatus()
                Dim DatoIn() As String = Nothing
                'ricava header e lista qso
                ContenutoAdif = ContenutoAdif.Substring(ContenutoAdif.IndexOf("<EOH>") + 5)
                'ricava lista qso
                Dim Listaqso() As String = ContenutoAdif.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries) 'Separa ogni QSO
                ' NumEntry only gates the prompt and its message; the loop itself walks every
                ' element of Listaqso.
                NumEntry = GetNumAdi(Listaqso)
                If NumEntry > 0 Then
                    If MsgBox(GetResource("Msgfilecontiene") & " : " & NumEntry & " cfm LoTW" & ControlChars.NewLine & GetResource("Msg3importadif"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        PrgAvanzamento.Show()
                        PrgAvanzamento.PB1.Style = ProgressBarStyle.Blocks
                        PrgAvanzamento.PB1.Maximum = Listaqso.Length
                        For ii As Integer = 0 To Listaqso.Length - 1 'Legge di tutta la stringa <Call: >
                            PrgAvanzamento.PB1.PerformStep()
                            ' Per-record state is cleared so that values from the previous record
                            ' cannot leak into this one: the SUBMODE held in sql, the date and
                            ' time strings and the QSOLOG fields reset by ClearQSO.
                            ADifName = String.Empty
                            sql = ""
                            DataQso = String.Empty
                            OraQso = String.Empty
                            DatoIn = Nothing
                            ClearQSO(OneQso, VistaLogOM)
                            ' DoEvents lets the progress form repaint between records, since the
                            ' whole import runs on the UI thread.
                            System.Windows.Forms.Application.DoEvents()
                            ' Each piece begins with a tag header such as "CALL:" followed by the
                            ' length and the value, so the StartsWith tests below identify tags.
                            ' Records that split into five or fewer pieces are skipped entirely.
                            DatoIn = Split(Listaqso(ii), "<")
                            If DatoIn.Length > 4 Then
                                'ricava le info del qso
                                For k As Integer = 0 To DatoIn.Length - 1
                                    If DatoIn(k).StartsWith("CALL:") Then OneQso.CALLSIGN = GetInfoTagAdif(DatoIn(k))
                                    If DatoIn(k).StartsWith("QSO_DATE:") Then 'ricava data e Ora
                                        ADifName = GetInfoTagAdif(DatoIn(k))
                                        ' Only an eight-character QSO_DATE is kept; any other
                                        ' length leaves DataQso empty, and then DATAUTC_ON is not
                                        ' built for this record.
                                        If ADifName.Length = 8 Then DataQso = ADifName
                                    End If
                                    If DatoIn(k).StartsWith("TIME_ON:") Then 'ricava data e Ora
                                        ADifName = String.Empty
                                        ADifName = GetInfoTagAdif(DatoIn(k))
                                        'controllo orario--------------------------------------------------------------------
                                        If ADifName.Length >= 4 And Not ADifName.Contains(".") Then
                                            ' Time repair: with TIME_ON "2575" the hour 25 exceeds
                                            ' 23, so the value becomes "0075"; then the minute 75
                                            ' exceeds 59, so it becomes "0001". "143012" yields
                                            ' "1430". Values shorter than four characters or
                                            ' containing a dot leave OraQso empty.
                                            If Not IsNumeric(ADifName.Substring(0, 2)) Or Val(ADifName.Substring(0, 2)) > 23 Then ADifName = "00" & ADifName.Substring(2, 2)
                                            If Not IsNumeric(ADifName.Substring(2, 2)) Or Val(ADifName.Substring(2, 2)) > 59 Then ADifName = ADifName.Substring(0, 2) & "01"
                                            OraQso = ADifName.Substring(0, 4)
                                        End If
                                    End If
                                    If DatoIn(k).StartsWith("MODE:") Then
                                        Dim RigaMode As String = GetInfoTagAdif(DatoIn(k))
                                        OneQso.MODO = TraslateModeImport(RigaMode)
                                    End If
                                    If DatoIn(k).StartsWith("SUBMODE:") Then
                                        ' sql holds the SUBMODE value here. When it is present,
                                        ' TraslateSubModeImport replaces the MODE translation
                                        ' after the tag loop.
                                        sql = GetInfoTagAdif(DatoIn(k))
                                    End If
                                    'solo banda in valore standard ARI
                                    If DatoIn(k).StartsWith("BAND:") Then OneQso.BANDA = GetInfoTagAdif(DatoIn(k)).ToLower()
                                    ' The QSL_RCVD value becomes LotwQslr, which is passed on as
                                    ' the LoTW received flag for every matched row.
                                    If DatoIn(k).StartsWith("QSL_RCVD:") Then OneQso.LotwQslr = GetInfoTagAdif(DatoIn(k))
                                    If DatoIn(k).StartsWith("GRIDSQUARE:") Then
                                        OneQso.LOCATOR = GetInfoTagAdif(DatoIn(k))
                                        ' A longer grid is cut to its first six characters, e.g.
                                        ' an eight-character locator keeps only the first six.
                                        If OneQso.LOCATOR.Length > 6 Then OneQso.LOCATOR = OneQso.LOCATOR.Substring(0, 6)
                                    End If
                                    If DatoIn(k).StartsWith("CNTY:") Then
                                        ADifName = GetInfoTagAdif(DatoIn(k))
                                        ' Commas in the county become hyphens, so "A,B" is stored
                                        ' as "A-B".
                                        OneQso.REF_AWD.COUNTY = ADifName.Trim.Replace(",", "-")
                                    End If
                                Next
                                'se orario e data di lunghezza sbagliata sono rimasti vuoti
                                If DataQso.Length = 8 And OraQso.Length = 4 Then OneQso.DATAUTC_ON = New DateTime(CInt(DataQso.Substring(0, 4)), CInt(DataQso.Substring(4, 2)), CInt(DataQso.Substring(6, 2)), CInt(OraQso.Substring(0, 2)), CInt(OraQso.Substring(2, 2)), 0)
                                ' DATAUTC_ON, built just above, is set only when both date and
                                ' time passed their checks. isNew is reset here because
                                ' CheckConfirmQsoLotw changes it only through its ByRef argument.
                                isNew = False
                                If sql <> "" Then OneQso.MODO = TraslateSubModeImport(sql)
                                ' A match needs the same callsign, band and mode and a time within
                                ' ten minutes. ExecSqlError means no row matched; such a record is
                                ' reported, raised through AdifNotImported, written to the error
                                ' report and skipped.
                                Stato = BBL.CheckConfirmQsoLotw(OneQso, isNew)
                                Select Case Stato
                                    Case SqlState.ExecSqlError
                                        ADifName = "QSO not in Log : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.MODO & " - " & OneQso.BANDA
                                        RaiseEvent ProcessAdifImport(ADifName)
                                        RaiseEvent AdifNotImported(OneQso)
                                        WriteErrorLogImported(ADifName, ErrFileName)
                                        Continue For
                                    Case SqlState.ExecSqlDuplicate
                                        ADifName = "QSO duplicate in Log : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.MODO & " - " & OneQso.BANDA
                                        RaiseEvent ProcessAdifImport(ADifName)
                                        WriteErrorLogImported(ADifName, ErrFileName)
                                        Continue For
                                End Select
                                ' isNew comes back True only when an update call flagged the
                                ' confirmation as new; only then is the QSO written to the
                                ' confirmed report.
                                If isNew Then
                                    ADifName = "QSO confirmed : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.MODO & " - " & OneQso.BANDA
                                    WriteConfirmedImported(ADifName, ConfFileName, False, True)
                                End If
                                ' The locator and county from the LoTW record are written to every
                                ' mylog row with the same callsign, not only the matched QSO. The
                                ' three branches build the SET list from whichever of the two
                                ' values is non-empty.
                                If OneQso.LOCATOR <> "" Or OneQso.REF_AWD.COUNTY <> "" Then
                                    Dim sqlUpdate As String = ""
                                    If OneQso.REF_AWD.COUNTY <> "" And OneQso.LOCATOR = "" Then
                                        sqlUpdate &= "UPDATE mylog SET county=" & CTsql(OneQso.REF_AWD.COUNTY)
                                        sqlUpdate &= " WHERE callsign = " & CTsql(OneQso.CALLSIGN)
                                    ElseIf OneQso.REF_AWD.COUNTY <> "" And OneQso.LOCATOR <> "" Then
                                        sqlUpdate &= "UPDATE mylog SET locator=" & CTsql(OneQso.LOCATOR) & ",county=" & CTsql(OneQso.REF_AWD.COUNTY)
                                        sqlUpdate &= " WHERE callsign = " & CTsql(OneQso.CALLSIGN)
                                    ElseIf OneQso.REF_AWD.COUNTY = "" And OneQso.LOCATOR <> "" Then
                                        sqlUpdate &= "UPDATE mylog SET locator=" & CTsql(OneQso.LOCATOR)
                                        sqlUpdate &= " WHERE callsign = " & CTsql(OneQso.CALLSIGN)
                                    End If
                                    If sqlUpdate <> "" Then ExecSqlOnDBLog(sqlUpdate)
                                End If
                            End If
                            ADifName = ""
                        Next
                        Sr.Close()
                        Sr.Dispose()
                        PrgAvanzamento.Close()
                        RaiseEvent ProcessAdifImport("")
                        ' Example: 120 confirmations before and 135 after give 15 new; a negative
                        ' difference is clamped to 0.
                        NumNewEntry = GetLOTWQslStatus()
                        NumNewConferme = NumNewEntry - ConfermeBeforeImport
                        If NumNewConferme < 0 Then NumNewConferme = 0
                        ADifName = GetResource("Str_RefConfermate") & " : " & NumNewConferme & " new cfm LoTW  ( Tot : " & NumNewEntry & " )"
                        RaiseEvent ProcessAdifImport(ADifName)
                        MsgBox(ADifName, MsgBoxStyle.Information)
                        ' The reports are looked for under FilesAdif\ImportedLotW beside the
                        ' executable. If either exists, the folder is announced and the confirmed
                        ' report is opened with its associated program, or else the error report.
                        Dim NomeErrFile As String = Application.StartupPath + "\FilesAdif\ImportedLotW\" & ErrFileName
                        Dim NomeConfFile As String = Application.StartupPath + "\FilesAdif\ImportedLotW\" & ConfFileName
                        If File.Exists(NomeErrFile) Or File.Exists(NomeConfFile) Then
                            RaiseEvent ProcessAdifImport("")
                            ADifName = "File reports in " & Application.StartupPath + "\FilesAdif\ImportedLotW"
                            RaiseEvent ProcessAdifImport(ADifName)
                            MsgBox(ADifName, MsgBoxStyle.Information)
                            If File.Exists(NomeConfFile) Then System.Diagnostics.Process.Start(NomeConfFile) Else System.Diagnostics.Process.Start(NomeErrFile)
                        End If
                    End If
                Else
                    MsgBox(GetResource("MsgNoValidAdif") & " ARRL LoTW", MsgBoxStyle.Exclamation)
                End If
            Else
                'errore file non ADIF
                MsgBox(GetResource("MsgNoValidAdif") & " ARRL LoTW", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' Any failure, including a record date with digits that form no valid date, lands here
            ' and ends the whole import.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' Any exception ends the import with a message, and the return
        ' value then stays 0.
        If Not PrgAvanzamento Is Nothing Then PrgAvanzamento.Dispose()
        Return NumNewConferme
    End Function

    ''' <summary>
    ''' Imports a LoTW DXCC credit file. Only records with a CREDIT_GRANTED tag are matched, and
    ''' each match gets LoTW confirmation plus DXCC award credit. The return is the count of records
    ''' accepted in this run, not a before/after difference.
    ''' </summary>
    Public Function ImportAdifGrantedLOTW(ByVal FileAdif As String) As Integer
        Dim PrgAvanzamento As New FormWaiting
        Dim NumNewConferme As Integer = 0
        Try
            Dim Sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FileAdif) 'apre stream lettura da file
            Dim ContenutoAdif As String = Sr.ReadToEnd().ToUpper()
            Sr.Close()
            Dim Stato As SqlState
            Dim NumEntry As Int16 = 0
            Dim NumNewEntry As Int16 = 0
            Dim OneQso As New QSOLOG
            Dim DataQso As String = String.Empty
            Dim ErrFileName As String = "Granted_Error_LoTw_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim ConfFileName As String = "Granted_LoTw_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim ADifName As String = String.Empty
            ADifName = NomeAdif(ContenutoAdif)
            ' The file must both yield a NomeAdif containing "LOTW" and contain CREDIT_GRANTED
            ' somewhere; otherwise the invalid-ADIF message is shown and 0 is returned.
            If ADifName.Contains("LOTW") AndAlso ContenutoAdif.Contains("CREDIT_GRANTED") Then
                ADifName = String.Empty
                Dim DatoIn() As String = Nothing
                'ricava header e lista qso
                ContenutoAdif = ContenutoAdif.Substring(ContenutoAdif.IndexOf("<EOH>") + 5)
                'ricava lista qso
                Dim Listaqso() As String = ContenutoAdif.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries) 'Separa ogni QSO
                ' CShort throws above 32767 entries, and the Catch ends the import with a message.
                NumEntry = CShort(GetNumAdi(Listaqso))
                If NumEntry > 0 Then
                    If MsgBox(GetResource("Msgfilecontiene") & " : " & NumEntry & " granted LoTW" & ControlChars.NewLine & GetResource("Msg3importadif"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        PrgAvanzamento.Show()
                        PrgAvanzamento.PB1.Style = ProgressBarStyle.Blocks
                        PrgAvanzamento.PB1.Maximum = Listaqso.Length
                        For ii As Integer = 0 To Listaqso.Length - 1 'Legge di tutta la stringa <Call: >
                            PrgAvanzamento.PB1.PerformStep()
                            ADifName = String.Empty
                            DatoIn = Nothing
                            ClearQSO(OneQso, VistaLogOM)
                            System.Windows.Forms.Application.DoEvents()
                            DatoIn = Split(Listaqso(ii), "<")
                            If DatoIn.Length > 4 Then
                                'ricava le info del qso
                                For k As Int16 = 0 To DatoIn.Length - 1
                                    If DatoIn(k).StartsWith("CALL:") Then
                                        OneQso.CALLSIGN = GetInfoTagAdif(DatoIn(k))
                                        ' A system beep sounds for any callsign containing "5V";
                                        ' it has no effect on the import.
                                        If OneQso.CALLSIGN.Contains("5V") Then Beep()
                                    End If
                                    If DatoIn(k).StartsWith("QSO_DATE:") Then 'ricava data
                                        ADifName = GetInfoTagAdif(DatoIn(k))
                                        If ADifName.Length = 8 Then DataQso = ADifName
                                        ' Granted records carry only a date, so the time is fixed
                                        ' at 12:00. CheckGrantedQsoLotw compares calendar days
                                        ' only, so the hour does not affect matching.
                                        If ADifName.Length = 8 Then OneQso.DATAUTC_ON = New DateTime(CInt(DataQso.Substring(0, 4)), CInt(DataQso.Substring(4, 2)), CInt(DataQso.Substring(6, 2)), 12, 0, 0)
                                    End If
                                    'solo banda in valore standard ARI
                                    If DatoIn(k).StartsWith("BAND:") Then OneQso.BANDA = GetInfoTagAdif(DatoIn(k)).ToLower()
                                    ' ADifName doubles as the marker that this record carried a
                                    ' CREDIT_GRANTED tag. The tag's value is not read, and
                                    ' LotwQslr is forced to "Y".
                                    If DatoIn(k).StartsWith("CREDIT_GRANTED:") Then
                                        ADifName = "CREDIT_GRANTED"
                                        OneQso.LotwQslr = "Y"
                                    End If
                                Next
                                If ADifName = "CREDIT_GRANTED" Then
                                    ' This match ignores mode and time: callsign, band and the
                                    ' same calendar day are enough.
                                    Stato = CheckGrantedQsoLotw(OneQso)
                                    Select Case Stato
                                        Case SqlState.ExecSqlError
                                            ADifName = "QSO not in Log : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.MODO & " - " & OneQso.BANDA
                                            RaiseEvent ProcessAdifImport(ADifName)
                                            RaiseEvent AdifNotImported(OneQso)
                                            WriteErrorLogImported(ADifName, ErrFileName)
                                            Continue For
                                        Case SqlState.ExecSqlDuplicate
                                            ADifName = "QSO duplicate in Log : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.MODO & " - " & OneQso.BANDA
                                            RaiseEvent ProcessAdifImport(ADifName)
                                            WriteErrorLogImported(ADifName, ErrFileName)
                                            Continue For
                                    End Select
                                    ' Counts only records that passed the check; this count
                                    ' becomes the return value.
                                    NumNewEntry += 1
                                    ADifName = "QSO DXCC Granted : " & OneQso.CALLSIGN & " - " & OneQso.DATAUTC_ON & " - " & OneQso.BANDA
                                    WriteConfirmedImported(ADifName, ConfFileName, False, True)
                                End If
                            End If
                            ADifName = ""
                        Next
                        Sr.Close()
                        Sr.Dispose()
                        PrgAvanzamento.Close()
                        RaiseEvent ProcessAdifImport("")
                        ADifName = GetResource("Str_RefConfermate") & " : " & NumNewEntry & " new granted LoTW"
                        NumNewConferme = NumNewEntry
                        RaiseEvent ProcessAdifImport(ADifName)
                        MsgBox(ADifName, MsgBoxStyle.Information)
                        Dim NomeErrFile As String = Application.StartupPath + "\FilesAdif\ImportedLotW\" & ErrFileName
                        Dim NomeConfFile As String = Application.StartupPath + "\FilesAdif\ImportedLotW\" & ConfFileName
                        If File.Exists(NomeErrFile) Or File.Exists(NomeConfFile) Then
                            RaiseEvent ProcessAdifImport("")
                            ADifName = "File reports in " & Application.StartupPath + "\FilesAdif\ImportedLotW"
                            RaiseEvent ProcessAdifImport(ADifName)
                            MsgBox(ADifName, MsgBoxStyle.Information)
                            If File.Exists(NomeConfFile) Then System.Diagnostics.Process.Start(NomeConfFile) Else System.Diagnostics.Process.Start(NomeErrFile)
                        End If
                    End If
                Else
                    MsgBox(GetResource("MsgNoValidAdif") & " ARRL LoTW", MsgBoxStyle.Exclamation)
                End If
            Else
                'errore file non ADIF
                MsgBox(GetResource("MsgNoValidAdif") & " ARRL LoTW", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' The progress form is disposed on every path, including after an exception.
        If Not PrgAvanzamento Is Nothing Then PrgAvanzamento.Dispose()
        Return NumNewConferme
    End Function

    ''' <summary>
    ''' Finds log rows with the same callsign, band and mode whose DATAUTC lies within ten minutes
    ''' either side of the LoTW time; e.g. 14:30 searches 14:20 to 14:40. Every matching row is
    ''' updated with the record's LotwQslr, and isNew keeps whatever the last update call left.
    ''' Returns ExecSqlError when no row matches or an exception occurs; if the reader cannot be
    ''' opened, the initial ExecSqlOK is returned.
    ''' </summary>
    Private Function CheckConfirmQsoLotw(ByVal ParQso As QSOLOG, ByRef isNew As Boolean) As SqlState
        Dim RetryStato As SqlState = SqlState.ExecSqlOK
        Try
            Dim strSQL As String = ""
            Dim MiaData As DateTime = ParQso.DATAUTC_ON.AddMinutes(-10)
            Dim MiaDataUp As DateTime = ParQso.DATAUTC_ON.AddMinutes(10)
            strSQL = "SELECT datautc,banda,codedxcc,modo,id,qslr FROM mylog WHERE"
            strSQL &= " CALLSIGN=" & CTsql(ParQso.CALLSIGN) & " AND"
            strSQL &= " BANDA=" & CTsql(ParQso.BANDA) & " AND"
            strSQL &= " MODO=" & CTsql(ParQso.MODO) & " AND"
            strSQL &= " DATAUTC BETWEEN " & DTsql(MiaData) & " AND " & DTsql(MiaDataUp)
            Dim MioReader As OleDbDataReader = Nothing
            Dim arrID As New ArrayList
            Dim arrCode As New ArrayList
            Dim arrData As New ArrayList
            ' The ids are first collected into lists, and the updates run only after the read loop
            ' has finished.
            If OpenReaderOnDataBase(strSQL, MioReader) = SqlState.ExecSqlOK Then
                If MioReader.HasRows Then
                    While MioReader.Read()
                        arrID.Add(MioReader("id"))
                        arrCode.Add(MioReader("codedxcc"))
                        arrData.Add(MioReader("datautc"))
                    End While
                Else
                    RetryStato = SqlState.ExecSqlError
                End If
                If RetryStato = SqlState.ExecSqlOK Then
                    For ii As Int16 = 0 To arrID.Count - 1
                        Aggiornamento_EQSL_LOTW(True, False, CInt(arrID(ii)), "", "", "", ParQso.LotwQslr, isNew, "", #1/1/1900#, #1/1/1900#, True)
                    Next
                Else
                    RetryStato = SqlState.ExecSqlError
                End If
                ' CloseDBLog runs only when the reader was opened.
                CloseDBLog()
            End If
        Catch ex As Exception
            RetryStato = SqlState.ExecSqlError
        End Try
        Return RetryStato
    End Function

    ''' <summary>
    ''' Reads rows by callsign and band only, then walks them until one falls on the same calendar
    ''' day as ParQso.DATAUTC_ON, compared as short date strings; the first such row wins. ParQso is
    ''' ByRef and its ID is overwritten with each row read, so on a match it holds the matched row's
    ''' id. Without a match the status stays ExecSqlError and nothing is updated.
    ''' </summary>
    Private Function CheckGrantedQsoLotw(ByRef ParQso As QSOLOG) As SqlState
        Dim RetryStato As SqlState = SqlState.ExecSqlError
        Try
            Dim strSQL As String = ""
            Dim MioReader As OleDbDataReader = Nothing
            Dim DataUtc As DateTime = Nothing
            strSQL = "SELECT datautc,banda,id FROM mylog WHERE"
            strSQL &= " CALLSIGN=" & CTsql(ParQso.CALLSIGN) & " AND"
            strSQL &= " BANDA=" & CTsql(ParQso.BANDA)
            If OpenReaderOnDataBase(strSQL, MioReader) = SqlState.ExecSqlOK Then
                If MioReader.HasRows Then
                    While MioReader.Read()
                        ParQso.ID = CInt(MioReader("id"))
                        DataUtc = CDate(MioReader("datautc"))
                        If ParQso.DATAUTC_ON.ToShortDateString() = DataUtc.ToShortDateString() Then
                            RetryStato = SqlState.ExecSqlOK
                            Exit While
                        End If
                    End While
                End If
                If RetryStato = SqlState.ExecSqlOK Then
                    ' On a match the row gets the LoTW flag, and SetCreditOnTableAWD records a
                    ' DXCC credit for that id with the argument "A".
                    Aggiornamento_EQSL_LOTW(True, False, ParQso.ID, "", "", "", ParQso.LotwQslr, False, "", #1/1/1900#, #1/1/1900#, True)
                    '-- aggiorna crediti DXCC
                    SetCreditOnTableAWD("dxcc", ParQso.ID, "A", "", True)
                End If
                ' The database is closed only on the path where the reader was opened.
                CloseDBLog()
            End If
        Catch ex As Exception
            RetryStato = SqlState.ExecSqlError
        End Try
        Return RetryStato
    End Function

    ''' <summary>
    ''' Appends one line of text to filename inside FilesAdif\ImportLotw under the application
    ''' folder, first creating the folder and an empty file when missing. Any exception is
    ''' swallowed, so the caller never sees a failure.
    ''' </summary>
    Public Sub WriteMatchQsoLotw(ByVal testo As String, ByVal filename As String)
        Try
            'esiste cartella principale
            Dim cartella As String = Application.StartupPath + "\FilesAdif\ImportLotw\"
            If Not Directory.Exists(cartella) Then Directory.CreateDirectory(cartella)
            Dim nomefile As String = cartella & filename
            If Not File.Exists(nomefile) Then File.Create(nomefile).Close()
            Dim Dfile As New FileInfo(nomefile)
            Dim writer As StreamWriter = Dfile.AppendText()
            writer.WriteLine(testo)
            writer.Flush()
            writer.Close()
        Catch ex As Exception
        End Try
    End Sub

End Class
