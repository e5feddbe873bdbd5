' Sets up the logger's shared state when the class is built, and offers helpers that the rest of
' the program calls afterwards. The constructor reads the main configuration section of the ini
' file, finds or restores the log database, builds two OLE DB connection strings, opens the chosen
' callbooks, sets feature flags and fills the US-state table; any step that throws silently ends
' the rest of setup. The spot helpers push a frequency and mode to an open QSO form, to a listener
' on the local machine over UDP, or to the radio CAT classes. The remaining members raise events
' to listeners, look up localized strings for the current language, run SQL on the log connection
' and close the connections.
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Data.OleDb
Imports System.Text
Imports System.Net.Sockets

Partial Public Class ClassBBlogger

    'MyLanguage: lingua correntemente in uso all'interno del programma

    'MyFont: font scelto come principale per il programma

    'OptCallbook: tipo di callbook in uso per il programma

    'Officedocument: valorizzata a true se sono installati applicativi di Office

    'OpenOfficedocument: valorizzata a true se sono installati applicativi di OpenOffice

    'OPtDocument: enumerato che specifica il tipo di documentazione che l'utente ha scelto

    'OptEDitQsoF4: valorizzato a true per il collegamento tra logger e programma di editing del log

    Public Sub CancellaNotInLogImportato(ByVal arg As QSOLOG)
        ' Does no work beyond raising AdifImported with the given QSO.
        RaiseEvent AdifImported(arg)
    End Sub

    Public Sub InviaMessaggioMain(ByVal arg As String)
        ' Passes the text unchanged to UpdateInfo handlers.
        RaiseEvent UpdateInfo(arg)
    End Sub

    Public Sub RicaricaLog()
        ' Asks listeners to reload the log, always naming the log held in VistaLogOM.LOGNAME.
        RaiseEvent ReloadMyLog(VistaLogOM.LOGNAME)
    End Sub

    ''' <summary>
    ''' Hands a spotted QSO to whichever entry form is open: a normal, fast or SWL form receives the
    ''' call, and when none is open a new QSO is started only if ParOpenForm is True. Any exception
    ''' is swallowed, so a failed hand-off has no visible effect.
    ''' </summary>
    Public Sub InviaSpotQso(ByVal ParQso As QSOLOG,
                            ByVal ParOpenForm As Boolean,
                            ByVal ParChangeCall As Boolean)
        Try
            Dim QsoFormOpen As Boolean = False
            Dim QsoFastFormOpen As Boolean = False
            ' Typed as Object so the late-bound WriteCallToQso call can reach any of the three
            ' form types; after Exit For it still refers to the matched form.
            Dim QsoFormContainsCall As Object = Nothing

            ' Ricerco la finestra del Form Qso
            For Each QsoFormContainsCall In Windows.Forms.Application.OpenForms
                ' Only the first matching form in OpenForms is used, and the SWL form counts as a
                ' normal QSO form.
                If QsoFormContainsCall.Name = "FormQSO" Then
                    QsoFormOpen = True
                    Exit For
                ElseIf QsoFormContainsCall.Name = "FormQSOFast" Then
                    QsoFastFormOpen = True
                    Exit For
                ElseIf QsoFormContainsCall.Name = "FormSwl" Then
                    QsoFormOpen = True
                    Exit For
                End If
            Next

            ' Example: with no entry form open and ParOpenForm False nothing happens; with a form
            ' open but an empty CALLSIGN the spot is also dropped.
            If QsoFormOpen = False And QsoFastFormOpen = False And ParOpenForm = True Then
                MyLogger.NewQso(ParQso, False)
            ElseIf (QsoFormOpen = True Or QsoFastFormOpen = True) AndAlso ParQso.CALLSIGN <> "" Then
                ' ParChangeCall is passed on unchanged to the form's WriteCallToQso.
                QsoFormContainsCall.WriteCallToQso(ParQso, ParChangeCall)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub InviaSpotUdp(ByVal spotFrequency As String, ByVal ParMode As String)
        Try
            '---OPZIONE VALIDA PER TUTTI I PROGRAMMI FOCK FOREVER---
            Dim PordNr As String = LeggeFileIniBBLogger("MainConfiguration", "UdpSenderPort")
            ' A missing port setting falls back to 7890, and that value is written back to the ini
            ' file.
            If PordNr = "" Then
                PordNr = 7890
                ScriviFileIniBBlogger("MainConfiguration", "UdpSenderPort", "7890")
            End If
            Dim udpSender As New UdpClient
            udpSender.Connect("127.0.0.1", Val(PordNr))
            ' Example: "14.074" and "CW" produce the bytes of "14.074|CW"; the frequency string is
            ' sent exactly as given, with no parsing.
            Dim data As Byte() = Encoding.ASCII.GetBytes(spotFrequency + "|" + ParMode)
            udpSender.Send(data, data.Length)
            udpSender.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tunes every enabled CAT radio class to the spot: the same mode code and frequency go to each
    ''' class whose flag is set, so several radios can be driven in one call.
    ''' </summary>
    Public Sub InviaSpotBKT(ByVal spotFrequency As String,
                            ByVal ParMode As String)
        Try
            '---OPZIONE ANCORA DA ESPLORARE---
            Dim mfreq As Long,
                    mmode As Integer

            ' Scales the spot by one million with decimal arithmetic before converting to Int64,
            ' e.g. "14.074" gives 14074000; CDec follows the current culture, so a string it
            ' cannot parse throws and the method does nothing.
            mfreq = Convert.ToInt64(CDec(spotFrequency) * 1000000)
            '---determine the mode----
            Dim sMode As String = FrequencyToMode(Convert.ToSingle(CDec(spotFrequency)), True)
            ' Codes are LSB 1, USB 2, AM 3, CW 4, RTTY 5 and FM 6; any other mode name leaves 0.
            mmode = 0
            If sMode = "LSB" Then
                mmode = 1
            ElseIf sMode = "USB" Then
                mmode = 2
            ElseIf sMode = "AM" Then
                mmode = 3
            ElseIf sMode = "CW" Then
                mmode = 4
            ElseIf sMode = "RTTY" Then
                mmode = 5
            ElseIf sMode = "FM" Then
                mmode = 6
            End If

            If usaCATic7000 = True Then
                ' Each radio gets the mode first and the frequency second.
                CATbkt.ClassBKTic7000.ExtSetMode(mmode)
                CATbkt.ClassBKTic7000.ExtSetFrequency(mfreq)
            End If

            If usaCATic706 = True Then
                CATbkt.ClassBKTic706.ExtSetMode(mmode)
                CATbkt.ClassBKTic706.ExtSetFrequency(mfreq)
            End If

            If usaCATmulti = True Then
                CATbkt.ClassBKTmulti.ExtSetMode(mmode)
                CATbkt.ClassBKTmulti.ExtSetFrequency(mfreq)
            End If

            If usaCATic7100 = True Then
                CATbkt.ClassBKTic7100.ExtSetMode(mmode)
                CATbkt.ClassBKTic7100.ExtSetFrequency(mfreq)
            End If

            If usaCATic7300 = True Then
                CATbkt.ClassBKTic7300.ExtSetMode(mmode)
                CATbkt.ClassBKTic7300.ExtSetFrequency(mfreq)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads settings in a fixed order: language, database path, image folder, DXCC table, font,
    ''' connections, callbook, lookup flags, document type, editor flag, satellite file, QSL
    ''' defaults and the US-state table. One outer Try wraps it all, so an exception stops every
    ''' later step and leaves those members at their previous values.
    ''' </summary>
    Public Sub New()
        Try
            'Imposta MyLanguage per la prima volta, prendendo a riferimetno il file
            'di configurazione
            Dim LinguaLetta As String = LeggeFileIniBBLogger("MainConfiguration", "Language")
            If LinguaLetta = "" Then
                MyLanguage = Lingua.ENGLISH
            Else
                ' The stored value is the numeric Lingua member; an empty entry means English.
                MyLanguage = Val(LinguaLetta)
            End If

            'Imposta le risorse del programma
            Dim StrResource() As String = Nothing
            Dim myStrFont As String = LeggeFileIniBBLogger("MainConfiguration", "PreferredFont")

            'verifica il database
            '---------------------------
            Try
                dbMainPath = LeggeFileIniBBLogger("MainConfiguration", "MainDBPath")
                ' Dir yields the bare file name when the configured path exists and an empty
                ' string otherwise; it is taken before any fallback and checked further down.
                Dim iFile As String = Dir(dbMainPath, FileAttribute.Normal)
                ' When the configured database is missing, the default file under FilesDataBase is
                ' tried next.
                If Not File.Exists(dbMainPath) Then
                    'il programma non trova il database di riferimento
                    dbMainPath = Windows.Forms.Application.StartupPath & "\FilesDataBase\DB_LOG.mdb"
                    ' With no database at either place, a maintenance restore from the last backup
                    ' is run and the program quits instead of finishing setup.
                    If Not File.Exists(dbMainPath) Then
                        MessageBox.Show("Database not found", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        '----------------------------Procedura di emergenza-------------------
                        'Cerca nelle cartelle BACKUP o RESTOREDB se c'è un file db_log_yyyymmdd.mdb
                        'Se esiste lo copia in filesdatabase\db_log.mdb
                        'Permette l'uso del programma.
                        Dim backUpPath As String = LeggeFileIniBBLogger("MainConfiguration", "BackUppath")
                        Dim dbMainPathBck As String = LeggeFileIniBBLogger("MainConfiguration", "MainDBPath")
                        ' Defaults are the "C:" backup folder and the FilesDataBase folder; a path
                        ' ending in db_log.mdb is cut to its folder so the restore receives a
                        ' directory.
                        If backUpPath = String.Empty Then backUpPath = "C:"
                        Dim dataFileBk As String = LeggeFileIniBBLogger("MainConfiguration", "BackUpLast")
                        If dbMainPathBck = "" Then dbMainPathBck = Windows.Forms.Application.StartupPath & "\FilesDataBase\"
                        If dbMainPathBck.ToLower.EndsWith("db_log.mdb") Then
                            dbMainPathBck = Path.GetDirectoryName(dbMainPathBck)
                        End If

                        ' The restore source is the backup folder joined with the BackUpLast file
                        ' name.
                        EseguiBackupRestore("Manutenzione",
                                            dbMainPathBck,
                                            backUpPath & "\" & dataFileBk, Application.StartupPath)
                        System.Threading.Thread.Sleep(500)
                        'La 500 serve a far chiudere il file con il file system!
                        ChiudiSubito = True
                        Application.Exit()
                        Exit Sub
                    End If
                End If
                ' Any configured file not named db_log.mdb (case ignored), including a missing one
                ' whose Dir result was empty, is replaced by the default path and the ini entry is
                ' cleared.
                If iFile.ToLower <> "db_log.mdb" Then
                    dbMainPath = Windows.Forms.Application.StartupPath & "\FilesDataBase\DB_LOG.mdb"
                    ScriviFileIniBBlogger("MainConfiguration", "MainDBPath", "")
                End If
            Catch ex As Exception
                ' Any error while checking paths falls back to the default database path.
                dbMainPath = Windows.Forms.Application.StartupPath & "\FilesDataBase\DB_LOG.mdb"
            End Try

            'path per immagini
            qslImagePath = LeggeFileIniBBLogger("MainConfiguration", "QslImagePath")
            If qslImagePath = "" Then
                ' The default is a QslImage folder under the program folder, created if absent;
                ' the ini entry stays empty, so the default is rebuilt on each start.
                qslImagePath = IO.Path.Combine(Windows.Forms.Application.StartupPath, "QslImage") & IO.Path.DirectorySeparatorChar
                If Not Directory.Exists(qslImagePath) Then Directory.CreateDirectory(qslImagePath)
                ScriviFileIniBBlogger("MainConfiguration", "QslImagePath", "")
            End If
            ' A trailing separator lets callers append a file name directly.
            If qslImagePath.EndsWith(IO.Path.DirectorySeparatorChar) = False Then qslImagePath &= IO.Path.DirectorySeparatorChar

            'Carica la tabella delle entità
            ObjDxcc = New ClassDXCC()

            'Font Preferito

            Try
                If myStrFont <> "" Then
                    ' Only the text before the first "#" is used as the family, and the size is
                    ' fixed at 8, so "Arial#anything" gives Arial at 8 points.
                    StrResource = myStrFont.Split("#")
                    MyFont = New Font(StrResource(0), 8)
                Else
                    MyFont = New Font("Tahoma", 8)
                End If
            Catch ex As Exception
                ' An unknown family or a bad entry falls back to Tahoma 8.
                MyFont = New Font("Tahoma", 8)
            End Try

            'Imposta la connessione al Database Log
            ObjConDBLog = New OleDbConnection()
            ObjConManager = New OleDbConnection()
            ' Connection strings are only built here; nothing is opened until a caller does so.
            ObjConDBLog.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            With ObjConDBLog
                'ottiene da LeggeFile() il nome del db
                .ConnectionString &= "Data Source=" & dbMainPath & ";"
                .ConnectionString &= "Jet OLEDB:Engine Type=5;"
            End With

            'Connessione al database manager
            ObjConManager.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            With ObjConManager
                ' The manager database always sits in filesdatabase under the program folder,
                ' whatever MainDBPath says.
                .ConnectionString &= "Data Source=" & Windows.Forms.Application.StartupPath & "\filesdatabase\manager.mdb;"
                .ConnectionString &= "Jet OLEDB:Engine Type=5;"
            End With

            'Callbook 
            If Val(LeggeFileIniBBLogger("MainConfiguration", "Callbook")) = 0 Then
                OptCallbook = TipoCallbook.NOCALLBOOK
            Else
                OptCallbook = Val(LeggeFileIniBBLogger("MainConfiguration", "Callbook"))
            End If

            Select Case OptCallbook
                Case TipoCallbook.DBF, TipoCallbook.RAC_DBF
                    Open_CALLBOOK_WORLD()
                Case TipoCallbook.RADAMATO, TipoCallbook.RAC_RADAMATO
                    Open_CALLBOOK_RADAMATO()
                ' The combined types open both callbooks, the RADAMATO one first.
                Case TipoCallbook.RADAMATO_DBF, TipoCallbook.RAC_RADAMATO_DBF
                    Open_CALLBOOK_RADAMATO()
                    Open_CALLBOOK_WORLD()
            End Select

            'qrz
            If Val(LeggeFileIniBBLogger("MainConfiguration", "OptionQrz")) = 1 Then
                UsaQRZ = True
            End If
            'hamqth
            If Val(LeggeFileIniBBLogger("MainConfiguration", "OptionHamQth")) = 1 Then
                UsaHamQth = True
            End If
            'qth
            If Val(LeggeFileIniBBLogger("MainConfiguration", "OptionLogQth")) = 1 Then
                UsaCallbookQth = True
            End If

            'Office Verificare che sia installato
            If IsMicrosoftOfficeInstalled() = True Then OfficeDocuments = True
            If IsOpenOfficeInstalled() = True Then OpenOfficeDocuments = True
            ' Example: DocumentsType 1 with only the MS suite installed leaves OptDocuments
            ' unchanged, since neither branch assigns it.
            If Val(LeggeFileIniBBLogger("MainConfiguration", "DocumentsType")) = 0 Then
                If OfficeDocuments = True Then OptDocuments = DOCUMENTI.MS
            ElseIf Val(LeggeFileIniBBLogger("MainConfiguration", "DocumentsType")) = 1 Then
                If OpenOfficeDocuments Then
                    OptDocuments = DOCUMENTI.OOP
                End If
            End If

            ' With neither suite present, the choice is forced to NODOC whatever the setting says.
            If OfficeDocuments = False And OpenOfficeDocuments = False Then
                OptDocuments = DOCUMENTI.NODOC
            End If

            'Imposta OptEditQsoF4
            If Val(LeggeFileIniBBLogger("MainConfiguration", "EditQsoType")) = 0 Then
                OptEditQsoF4 = True
            ElseIf Val(LeggeFileIniBBLogger("MainConfiguration", "EditQsoType")) = 1 Then
                OptEditQsoF4 = False
            End If
            ' Makes sure Satlist.txt exists before any satellite list is used.
            ReadSatFile()
            QslsDefault = LeggeFileIniBBLogger("MainConfiguration", "QSLsDefault")
            ' An empty QSLsDefault becomes "N".
            If QslsDefault = "" Then QslsDefault = "N"

            ' Each of these flags is True for any non-zero number and False for a missing or zero
            ' entry.
            noQslSomeCBM = Not (Val(LeggeFileIniBBLogger("MainConfiguration", "NoQSLsome")) = 0)
            usaMarkerLotw = Not (Val(LeggeFileIniBBLogger("MainConfiguration", "OptMarkereQSL")) = 0)
            'autocomplete
            autoCompleteqso = Not (Val(LeggeFileIniBBLogger("MainConfiguration", "CompleteCallsign")) = 0)

            ' Maps each upper-cased WAS code to "[CODE] State"; e.g. code "ny" and state "New
            ' York" give key "NY" and value "[NY] New York". The key is not trimmed, while the
            ' value is.
            ListUSA = New Hashtable()
            Dim objManager As New ClassAward()
            Dim dt As New DataTable()
            dt = objManager.GetDataTableWAS()
            For Each row As DataRow In dt.Rows
                Try
                    ' A duplicate key makes Hashtable.Add throw; the inner Catch skips that row
                    ' and loading goes on.
                    ListUSA.Add(row("was").ToString.ToUpper, "[" & row("was").ToString.Trim.ToUpper & "]" & " " & row("state").ToString.Trim)
                Catch ex As Exception
                End Try
            Next
            dt.Dispose()
            ' Captured last, so it is set only when every earlier step succeeded.
            MyCulture = Thread.CurrentThread.CurrentCulture
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ensures Satlist.txt exists and holds the default satellite names, one per line.
    ''' </summary>
    Private Sub ReadSatFile()
        Try
            'satellite>QSO - verifca se il file ci sia, se no lo crea
            Dim mFile As String = Application.StartupPath & "\Satlist.txt"
            If File.Exists(mFile) = False Then
                'Crea il file (vuoto)
                File.Create(mFile).Close()

                Dim strSave As String

                strSave = "AO-03" & vbNewLine &
                    "AO-04" & vbNewLine &
                    "AO-06" & vbNewLine

                strSave &= "AO-07" & vbNewLine &
                    "AO-08" & vbNewLine &
                    "AO-10" & vbNewLine

                strSave &= "AO-13" & vbNewLine &
                    "AO-16" & vbNewLine &
                    "AO-21" & vbNewLine

                strSave &= "AO-24" & vbNewLine &
                    "AO-27" & vbNewLine &
                    "AO-37" & vbNewLine

                strSave &= "AO-40" & vbNewLine &
                    "AO-49" & vbNewLine &
                    "AO-51" & vbNewLine

                strSave &= "FENGYUN1" & vbNewLine &
                    "FO-20" & vbNewLine &
                    "FO-29" & vbNewLine

                strSave &= "GO-32" & vbNewLine &
                    "HUBBLE" & vbNewLine &
                    "IO-26" & vbNewLine

                strSave &= "ISS" & vbNewLine &
                    "KO-23" & vbNewLine &
                    "KO-25" & vbNewLine

                strSave &= "LO-19" & vbNewLine &
                    "MET-2/21" & vbNewLine &
                    "MET-3/5" & vbNewLine

                strSave &= "MO-46" & vbNewLine &
                    "NO-44" & vbNewLine &
                    "NO-45" & vbNewLine

                strSave &= "NOAA-10" & vbNewLine &
                    "NOAA-11" & vbNewLine &
                    "NOAA-12" & vbNewLine

                strSave &= "NOAA-14" & vbNewLine &
                    "NOAA-15" & vbNewLine &
                    "NOAA-16" & vbNewLine

                strSave &= "NOAA-17" & vbNewLine &
                    "OKEAN-0" & vbNewLine &
                    "OKEAN-4" & vbNewLine

                strSave &= "OO-38" & vbNewLine &
                    "PO-34" & vbNewLine &
                    "RESURS" & vbNewLine

                strSave &= "RS-10/11" & vbNewLine &
                    "RS-12/13" & vbNewLine &
                    "RS-10" & vbNewLine

                strSave &= "RS-11" & vbNewLine &
                    "RS-12" & vbNewLine &
                    "RS-13" & vbNewLine

                strSave &= "SICH-1" & vbNewLine &
                    "SO-33" & vbNewLine

                strSave &= "SO-41" & vbNewLine &
                    "SO-42" & vbNewLine &
                    "SO-43" & vbNewLine

                strSave &= "SO-50" & vbNewLine &
                    "TO-31" & vbNewLine &
                    "UARS" & vbNewLine

                strSave &= "UO-11" & vbNewLine &
                    "UO-14" & vbNewLine &
                    "UO-22" & vbNewLine

                strSave &= "UO-36" & vbNewLine &
                    "VO-52" & vbNewLine &
                    "WO-18" & vbNewLine & "WO-39"

                Dim myFileInfo As New System.IO.FileInfo(mFile)
                Dim tw As StreamWriter = myFileInfo.AppendText()
                tw.WriteLine(strSave)
                tw.Flush()
                tw.Close()
            Else
                'Legge dal File !
                Dim sr As StreamReader = File.OpenText(mFile)
                ' A file containing a line exactly "AO-3" is deleted and rebuilt by calling this
                ' method again. The rebuilt list spells that entry "AO-03", so the second call
                ' reads the file to the end and stops.
                Do While sr.Peek >= 0
                    If sr.ReadLine.ToString = "AO-3" Then
                        'cancella il vecchio file e crea quello nuovo
                        sr.Close()
                        File.Delete(mFile)
                        ReadSatFile()
                        Exit Sub
                    End If
                Loop
                sr.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Returns the string for parResourceCode from the resource set that matches MyLanguage. A
    ''' language with no case here returns String.Empty, and a key missing from the set gives
    ''' Nothing, as ResourceManager.GetString does.
    ''' </summary>
    Public Function GetResource(ByVal parResourceCode As String) As String
        GetResource = String.Empty
        Try
            Select Case MyLanguage
                Case Lingua.ITALIANO
                    GetResource = My.Resources.ResourceIT.ResourceManager.GetString(parResourceCode)
                Case Lingua.ENGLISH
                    GetResource = My.Resources.ResourceEN.ResourceManager.GetString(parResourceCode)
                Case Lingua.FRANÇAIS
                    GetResource = My.Resources.ResourceFR.ResourceManager.GetString(parResourceCode)
                Case Lingua.DEUTSCH
                    GetResource = My.Resources.ResourceGE.ResourceManager.GetString(parResourceCode)
                Case Lingua.ESPAÑOL
                    GetResource = My.Resources.ResourceSP.ResourceManager.GetString(parResourceCode)
                Case Lingua.POLSKI
                    GetResource = My.Resources.ResourcePL.ResourceManager.GetString(parResourceCode)
            End Select
        Catch ex As Exception
        End Try
    End Function

    'Procedures 
    Public Sub CloseDBLog()
        '---------------------
        ' CHIUSURA DEL DATABASE
        '---------------------
        Try
            ' The manager and DM780 connections are null-checked and closed only when open; the
            ' log connection is closed last.
            If Not ObjConManager Is Nothing Then
                If ObjConManager.State = ConnectionState.Open Then
                    ObjConManager.Close()
                End If
            End If
            If Not ObjConDM780 Is Nothing Then
                If ObjConDM780.State = ConnectionState.Open Then
                    ObjConDM780.Close()
                End If
            End If
            If ObjConDBLog.State = ConnectionState.Open Then
                ObjConDBLog.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the log connection through OpenConnToDBLog, runs ParSql as a non-query and reports
    ''' ExecSqlOK or ExecSqlError. The affected-row count is discarded, so an UPDATE matching zero
    ''' rows still returns ExecSqlOK. The connection stays open after the call; CloseDBLog closes
    ''' it.
    ''' </summary>
    Public Function ExecSqlOnDBLog(ByVal ParSql As String) As SqlState
        ExecSqlOnDBLog = SqlState.ExecSqlOK
        Try
            If OpenConnToDBLog() = SqlState.ExecSqlOK Then
                ' Using disposes only the command, not ObjConDBLog.
                Using cmd As New OleDbCommand(ParSql, ObjConDBLog)
                    cmd.ExecuteNonQuery()
                End Using
            Else
                ExecSqlOnDBLog = SqlState.ExecSqlError
            End If
        Catch ex As Exception
            ExecSqlOnDBLog = SqlState.ExecSqlError
        End Try
    End Function

    'Quando compila le sigle di vari paesi lascia spenta la Bandierina QSL anche quando inserisce una
    'sigla di questo tipo ODOBA.

    'Compila automaticamente i campi marker_eQSL e marker_LoTW in inserimento QSO

    'DEFAULT QSLs : sceglie il default per le QSL

    'QSLimagePath indica il path di salvataggio delle immagini delle QSL

    'dbMainPath: path complessivo e nome del database

    'Oppzione che permette, una volta inserito il nominativo, di completare automaticamente

End Class
