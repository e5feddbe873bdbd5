' Imports eQSL ADIF exports into the log in two ways: crediting eQSL confirmations on matching log
' entries, and downloading card images for them. Both public routines read the whole file
' upper-cased and drop the header up to <EOH>. They split the records on <EOR> and take CALL,
' QSO_DATE, TIME_ON, MODE, SUBMODE and BAND from each record by splitting it on "<". A record
' matches log rows by callsign, band, translated mode and a start time within five minutes either
' side; CheckCreditQsoEQSL and GetIDQsoEQSL build this same query. TraslateModeImport maps ADIF
' mode names onto the log's own mode names, while IsGraphicFile and GetImagesEqsl vet and perform
' each image download.
Imports System.IO
Imports System.Math
Imports System.Threading


Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Returns how many eQSL confirmations the import added, measured as the rise in rows with
    ''' eqslr='Y' from before to after the run, floored at zero; e.g. 120 such rows before and 135
    ''' after give 15. Any exception is swallowed silently, and the result then stays 0.
    ''' </summary>
    Public Function ImportAdifEQSL(ByVal FileAdif As String) As Integer
        Dim NumAdifColl As Integer = 0
        Dim Wf As New FormWaiting
        Try
            Dim n As Integer
            Dim NumAdifEqsl As Integer = 0
            Dim NumAdifEqslConfirmed As Integer = 0
            Dim q1 As ClassBBlogger.QSOLOG
            Dim DataQso As String = String.Empty
            Dim OraQso8 As String = String.Empty
            ' Both report names carry the start minute, so two runs in the same minute get the
            ' same report file names.
            Dim NameFileImport As String = "Error_Eqsl_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim NameFileEqslConfirmed As String = "Confirmed_Eqsl_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
            Dim MsgBuffer As String = String.Empty
            Dim Sub_Mode As String = ""
            Dim SqlUSR As SqlState = SqlState.ExecSqlUnknow
            Dim IsNewEQSL As Boolean = False
            Dim tr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(FileAdif)
            ' Upper-casing the whole text lets every tag test below use upper-case prefixes, and
            ' it also upper-cases field values such as callsigns and modes before they are looked
            ' up.
            Dim s As String = tr.ReadToEnd.ToUpper
            tr.Close()
            Dim nomefile As String = NomeAdif(s)
            Dim sp As String() = Nothing
            If nomefile.Contains("EQSL") Then
                nomefile = String.Empty
                sp = Nothing
                Dim NumAdifEqslR As Integer = 0
                'interrogo per contare i record eqsl ricevuitio già esistenti
                Dim ds_EQSL As System.Data.DataTable = GetEQslStatus("eqslr='Y'", "")

                ' Baseline taken before any record is processed; the count after the loop is
                ' compared against it to get the return value.
                If Not ds_EQSL Is Nothing Then NumAdifEqslR = ds_EQSL.Rows.Count

                'Modifica del 03/02/2013 inizio
                s = s.Substring(s.IndexOf("<EOH>") + 5)
                ' If the text has no <EOH>, IndexOf gives -1 and the Substring above skips only
                ' the first four characters. Empty pieces, such as the one after the final <EOR>,
                ' are dropped by the split.
                Dim r As String() = s.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries)

                '   End Modifica
                NumAdifEqsl = GetNumAdi(r)

                If NumAdifEqsl > 0 Then
                    If MsgBox(GetResource("Msgfilecontiene") &
                            " : " & NumAdifEqsl & " cfm eQSL" & vbCrLf &
                            GetResource("Msg3importadif"), MsgBoxStyle.YesNo) =
                                                               MsgBoxResult.Yes Then
                        Wf.Show()
                        Wf.PB1.Style = ProgressBarStyle.Blocks
                        ' The prompt shows the count from GetNumAdi, but this loop walks every
                        ' split piece, so the bar is sized on r.Length.
                        Wf.PB1.Maximum = r.Length
                        For n = 0 To r.Length - 1
                            Wf.PB1.PerformStep()
                            MsgBuffer = String.Empty
                            Sub_Mode = ""
                            DataQso = String.Empty
                            OraQso8 = String.Empty
                            sp = Nothing
                            'scorro i record per il conteggio dei soli Qso completi con relativo parametro id
                            ClearQSO(q1, VistaLogOM)
                            ' ClearQSO resets q1 on each pass so no field carries over from the
                            ' previous record; DoEvents keeps the waiting form responsive during a
                            ' long file.
                            Application.DoEvents()
                            ' Splitting on "<" turns "<BAND:3>20M" into the piece "BAND:3>20M", so
                            ' each piece starts with its tag name; the text before the first "<"
                            ' is piece 0.
                            sp = Split(r(n), "<")

                            ' A record needs five or more pieces to be read at all; shorter ones
                            ' are skipped without any report.
                            If sp.Length > 4 Then
                                For q As Integer = 0 To sp.Length - 1

                                    ' The prefix tests run on every piece without Else; "MODE:"
                                    ' does not match a "SUBMODE:" piece because StartsWith is
                                    ' anchored at the start.
                                    If sp(q).StartsWith("CALL:") Then

                                        q1.CALLSIGN = Me.GetInfoTagAdif(sp(q))

                                    End If
                                    If sp(q).StartsWith("QSO_DATE:") Then
                                        MsgBuffer = String.Empty
                                        MsgBuffer = Me.GetInfoTagAdif(sp(q))
                                        ' Only an eight-character date is kept; any other length
                                        ' leaves DataQso empty and the record gets no timestamp.
                                        If MsgBuffer.Length = 8 Then
                                            DataQso = MsgBuffer

                                        End If
                                    End If
                                    If sp(q).StartsWith("TIME_ON:") Then
                                        MsgBuffer = String.Empty
                                        MsgBuffer = Me.GetInfoTagAdif(sp(q))
                                        ' TIME_ON may be HHMM or HHMMSS and only HHMM is kept. An
                                        ' out-of-range hour becomes 00 and an out-of-range minute
                                        ' becomes 01, e.g. "2512" gives "0012", "1275" gives
                                        ' "1201", and "2599" gives "0001" after both steps. Values
                                        ' with a dot or shorter than four characters are ignored.
                                        If MsgBuffer.Length >= 4 And
                                            Not MsgBuffer.Contains(".") Then
                                            If Not IsNumeric(MsgBuffer.Substring(0, 2)) Or
                                                Val(MsgBuffer.Substring(0, 2)) > 23 Then
                                                MsgBuffer = "00" & MsgBuffer.Substring(2, 2)

                                            End If
                                            If Not IsNumeric(MsgBuffer.Substring(2, 2)) Or
                                                Val(MsgBuffer.Substring(2, 2)) > 59 Then
                                                MsgBuffer =
                                                    MsgBuffer.Substring(0, 2) & "01"

                                            End If
                                            OraQso8 = MsgBuffer.Substring(0, 4)
                                        End If
                                    End If
                                    If sp(q).StartsWith("MODE:") Then
                                        Dim pMode As String = Me.GetInfoTagAdif(sp(q))
                                        ' Only the translated mode is kept here; the image import
                                        ' below also keeps the raw text.
                                        q1.MODO = Me.TraslateModeImport(pMode)
                                    End If

                                    If sp(q).StartsWith("SUBMODE:") Then
                                        Sub_Mode = Me.GetInfoTagAdif(sp(q))
                                    End If
                                    If sp(q).StartsWith("BAND:") Then
                                        ' Band alone is lower-cased again after the whole-file
                                        ' upper-casing, so the log query receives values such as
                                        ' "20m".
                                        q1.BANDA =
                                            Me.GetInfoTagAdif(sp(q)).ToLower
                                    End If
                                Next
                                If DataQso.Length = 8 And OraQso8.Length = 4 Then

                                    ' DataQso is YYYYMMDD and OraQso8 is HHMM, e.g. "20130203" and
                                    ' "1230" give 03/02/2013 12:30:00. Non-digit text makes CInt
                                    ' throw, and the record then keeps no timestamps while the import goes on.
                                    Try
                                        q1.DATAUTC_ON = New DateTime(CInt(DataQso.Substring(0, 4)),
                                       CInt(DataQso.Substring(4, 2)), CInt(DataQso.Substring(6, 2)),
                                      CInt(OraQso8.Substring(0, 2)),
                                      CInt(OraQso8.Substring(2, 2)), 0)
                                        q1.DATAUTC_OFF = q1.DATAUTC_ON.AddMinutes(1)
                                    Catch exDate As Exception
                                    End Try
                                End If

                                'scrive il dettaglio del record nel file di testo
                                If q1.CALLSIGN <> "" And q1.MODO <> "" And q1.BANDA <> "" Then
                                    ' A SUBMODE tag overrides MODE: its TraslateSubModeImport
                                    ' result replaces q1.MODO just before the lookup, so the log
                                    ' query matches on the sub-mode.
                                    If Sub_Mode <> "" Then q1.MODO = TraslateSubModeImport(Sub_Mode)
                                    IsNewEQSL = False
                                    ' ExecSqlUnknow means no log row matched or the query did not
                                    ' open, and the record is reported as not in the log through
                                    ' both events and the error file. Any other result is written
                                    ' to the confirmed file only when IsNewEQSL came back True.
                                    SqlUSR = CheckCreditQsoEQSL(q1, IsNewEQSL)
                                    If SqlUSR = SqlState.ExecSqlUnknow Then
                                        MsgBuffer = "QSO not in Log : " & q1.CALLSIGN &
                                              " - " & q1.DATAUTC_ON & " - " & q1.MODO & " - " &
                                              q1.BANDA
                                        RaiseEvent ProcessAdifImport(MsgBuffer)
                                        RaiseEvent AdifNotImported(q1)
                                        WriteErrorLogImported(MsgBuffer, NameFileImport)

                                    ElseIf IsNewEQSL Then

                                        MsgBuffer = "QSO confirmed : " & q1.CALLSIGN &
                                              " - " & q1.DATAUTC_ON & " - " & q1.MODO & " - " &
                                              q1.BANDA

                                        WriteConfirmedImported(MsgBuffer, NameFileEqslConfirmed, True, False)
                                    End If

                                End If
                                MsgBuffer = ""
                            End If
                        Next n
                        tr.Close()
                        tr.Dispose()

                        Wf.Close()
                        'Calcolo il numero dei "Nuovi Record Eqsl Confermati" inseriti nel database
                        ds_EQSL = GetEQslStatus("eqslr='Y'", "")

                        If Not ds_EQSL Is Nothing Then NumAdifEqslConfirmed = ds_EQSL.Rows.Count
                        Dim nAdifEQsl As Integer = NumAdifEqslConfirmed - NumAdifEqslR
                        ' The floor at zero covers a total that fell during the run.
                        If nAdifEQsl < 0 Then nAdifEQsl = 0
                        NumAdifColl = nAdifEQsl
                        If ds_EQSL IsNot Nothing Then ds_EQSL.Dispose()
                        MsgBuffer = GetResource("Str_RefConfermate") &
                                    " : " & nAdifEQsl & " new cfm eQSL " &
                                    " ( Tot : " & NumAdifEqslR + nAdifEQsl & " )"

                        RaiseEvent ProcessAdifImport(MsgBuffer)
                        MsgBox(MsgBuffer, MsgBoxStyle.Information)
                        Dim pthFileEQSL As String = Application.StartupPath & "\FilesAdif\ImportedEqsl\" & NameFileImport
                        Dim pthFileEQSLConfirmed As String = Application.StartupPath & "\FilesAdif\ImportedEqsl\" & NameFileEqslConfirmed
                        ' The report folder is announced when either report file exists, and the
                        ' confirmed report is then opened with its associated program.
                        If IO.File.Exists(pthFileEQSL) Or IO.File.Exists(pthFileEQSLConfirmed) Then
                            RaiseEvent ProcessAdifImport("")
                            MsgBuffer = "Files report in " & Application.StartupPath & "\FilesAdif\ImportedEqsl"
                            RaiseEvent ProcessAdifImport(MsgBuffer)
                            MsgBox(MsgBuffer, MsgBoxStyle.Information)

                            Process.Start(pthFileEQSLConfirmed)
                        End If
                    End If
                Else

                    ' GetNumAdi found no records in the file.
                    MsgBox(GetResource("MsgNoValidAdif") & " eQSL", MsgBoxStyle.Exclamation)
                End If
            Else

                ' The value NomeAdif returns for the text does not contain EQSL, so nothing is
                ' read.
                MsgBox(GetResource("MsgNoValidAdif") & " eQSL", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
        End Try
        ' Runs on every path, including after a swallowed exception, so the waiting form is
        ' released even when the import stopped midway.
        If Wf IsNot Nothing Then Wf.Dispose()
        Return NumAdifColl
    End Function
    ''' <summary>
    ''' Downloads eQSL card images for the log rows matched by the file's records, sleeping
    ''' waitValue milliseconds after each web request. A front image already present as
    ''' &lt;id&gt;_F.* in qslImagePath is not fetched again. Unlike the credit import, a failure is
    ''' shown in a message box.
    ''' </summary>
    Public Sub ImportImageFromAdifEQSL(ByVal FileAdif As String, waitValue As Short)
        Dim Wf As New FormWaiting
        Try
            Dim n As Integer
            Dim ImageEQSL As Integer = 0
            Dim NumAdifImportedImage As Integer = 0
            Dim q1 As ClassBBlogger.QSOLOG
            Dim QueryBase As String
            Dim DataQso As String = String.Empty
            Dim OraQso8 As String = String.Empty
            Dim mtemp As String = String.Empty
            Dim Tr As System.IO.StreamReader
            Dim MaxItemEqsl As Integer
            Dim n_iDList As Integer = 0
            Dim IdQso As String = String.Empty
            Dim FlagImageExistFromEqsl As Boolean = False
            Dim FlagImageExistInDir As Boolean = False
            Dim Sub_Mode As String = String.Empty
            Dim MsgBuffer As String = ""
            Dim Modo_Image As String = ""
            Tr = My.Computer.FileSystem.OpenTextFileReader(FileAdif)
            Dim s As String = Tr.ReadToEnd.ToUpper
            Tr.Close()
            Dim nomefile As String = NomeAdif(s)
            If nomefile.Contains("EQSL") Then
                nomefile = String.Empty
                Dim sp As String() = Nothing


                'Modifica del 03/02/2013 inizio
                s = s.Substring(s.IndexOf("<EOH>") + 5)
                Dim r As String() = s.Split(New String() {"<EOR>"}, StringSplitOptions.RemoveEmptyEntries)

                '   End Modifica
                ImageEQSL = GetNumAdi(r)

                If ImageEQSL > 0 Then
                    If MsgBox(GetResource("Msgfilecontiene") &
                            " : " & ImageEQSL & " cfm eQSL" & vbCrLf &
                            GetResource("Msg3importadif"), MsgBoxStyle.YesNo) =
                                                               MsgBoxResult.Yes Then
                        Wf.Show()
                        Wf.PB1.Style = ProgressBarStyle.Blocks
                        Wf.PB1.Maximum = r.Length
                        ' This loop runs for GetNumAdi's record count rather than r.Length, so it
                        ' covers the first ImageEQSL pieces of r.
                        For n = 0 To ImageEQSL - 1
                            Wf.PB1.PerformStep()
                            mtemp = String.Empty
                            Modo_Image = ""
                            Sub_Mode = ""
                            DataQso = String.Empty
                            OraQso8 = String.Empty
                            sp = Nothing
                            ClearQSO(q1, VistaLogOM)
                            Application.DoEvents()
                            sp = Split(r(n), "<")
                            If sp.Length > 4 Then
                                For q As Integer = 0 To sp.Length - 1

                                    If sp(q).StartsWith("CALL:") Then

                                        q1.CALLSIGN = Me.GetInfoTagAdif(sp(q))

                                    End If
                                    If sp(q).StartsWith("QSO_DATE:") Then
                                        mtemp = String.Empty
                                        mtemp = Me.GetInfoTagAdif(sp(q))
                                        If mtemp.Length = 8 Then
                                            DataQso = mtemp

                                        End If
                                    End If
                                    If sp(q).StartsWith("TIME_ON:") Then
                                        mtemp = String.Empty
                                        mtemp = Me.GetInfoTagAdif(sp(q))
                                        If mtemp.Length >= 4 And
                                            Not mtemp.Contains(".") Then
                                            If Not IsNumeric(mtemp.Substring(0, 2)) Or
                                                Val(mtemp.Substring(0, 2)) > 23 Then _
                                                mtemp = "00" & mtemp.Substring(2, 2)
                                            If Not IsNumeric(mtemp.Substring(2, 2)) Or
                                                Val(mtemp.Substring(2, 2)) > 59 Then _
                                                mtemp = mtemp.Substring(0, 2) & "01"
                                            OraQso8 = mtemp.Substring(0, 4)
                                        End If
                                    End If
                                    If sp(q).StartsWith("MODE:") Then
                                        ' The raw MODE text is kept in Sub_Mode and the raw
                                        ' SUBMODE in Modo_Image, because the web request below
                                        ' uses the untranslated mode while the log query uses the
                                        ' translated one.
                                        Sub_Mode = Me.GetInfoTagAdif(sp(q))
                                        q1.MODO = Me.TraslateModeImport(Sub_Mode)
                                    End If

                                    If sp(q).StartsWith("SUBMODE:") Then
                                        Modo_Image = Me.GetInfoTagAdif(sp(q))
                                    End If
                                    If sp(q).StartsWith("BAND:") Then
                                        q1.BANDA =
                                            Me.GetInfoTagAdif(sp(q)).ToLower
                                    End If


                                Next
                                If DataQso.Length = 8 And
                                            OraQso8.Length = 4 Then
                                    Try
                                        q1.DATAUTC_ON = New DateTime(CInt(DataQso.Substring(0, 4)),
                                          CInt(DataQso.Substring(4, 2)),
                                          CInt(DataQso.Substring(6, 2)),
                                          CInt(OraQso8.Substring(0, 2)),
                                          CInt(OraQso8.Substring(2, 2)), 0)
                                        q1.DATAUTC_OFF = q1.DATAUTC_ON.AddMinutes(1)
                                    Catch exDate As Exception
                                    End Try
                                End If
                                If q1.CALLSIGN <> "" And q1.MODO <> "" And q1.BANDA <> "" Then
                                    ' With a sub-mode, the log query uses its translation and the
                                    ' web request later uses its raw text.
                                    If Modo_Image <> "" Then
                                        q1.MODO = Me.TraslateSubModeImport(Modo_Image)
                                        Sub_Mode = Modo_Image
                                    End If
                                    n_iDList = 0
                                    Dim FlagImporImage As Boolean = False
                                    ' Passing True makes GetIDQsoEQSL call CloseDBLog after its
                                    ' read. Several ids can come back when more than one log row
                                    ' falls in the same ten-minute window.
                                    Dim iDListQso As List(Of Integer) = GetIDQsoEQSL(q1, True)
                                    If iDListQso.Count > 0 Then
                                        'CONTROLLO SE L'IMMAGINE ESISTE NELLA LOG QSL
                                        For nn As Integer = 0 To iDListQso.Count - 1
                                            n_iDList = iDListQso.Item(nn)
                                            IdQso = String.Empty
                                            mtemp = String.Empty

                                            If n_iDList > 0 Then

                                                FlagImageExistFromEqsl = False

                                                ' Any file named <id>_F with any extension counts as
                                                ' an existing front image, e.g. 42_F.jpg, and
                                                ' finding one skips the download for that id.
                                                Dim fileImages As String() = Directory.GetFiles(qslImagePath, n_iDList.ToString & "_F.*")
                                                If fileImages.Length > 0 Then

                                                    IdQso = fileImages(0)
                                                    FlagImageExistFromEqsl = True

                                                End If
                                                If Not FlagImageExistFromEqsl Then
                                                    ' q1.MODO is set back to the raw mode text before
                                                    ' the web lookup and stays so for any later ids of
                                                    ' the same record.
                                                    q1.MODO = Sub_Mode
                                                    ' The returned server path is checked here only by
                                                    ' its extension; the value "!" is read as the server
                                                    ' reporting overload.
                                                    mtemp = ClassWeb.GetFileImageFromEqsl(q1)
                                                    If IsGraphicFile(mtemp) Then
                                                        ' The extension is taken from the returned
                                                        ' path, e.g. ".jpg" or ".jpeg", and
                                                        ' the local file is named after the log id.
                                                        Dim ext As String = IO.Path.GetExtension(mtemp)
                                                        IdQso = IO.Path.Combine(qslImagePath, n_iDList.ToString & "_F" & ext)

                                                        ' The SqlState result is held as Int16 and compared
                                                        ' with the success value; only a successful download
                                                        ' sets the flag.
                                                        Dim statoImmagine As Int16 = GetImagesEqsl(mtemp, IdQso)
                                                        If statoImmagine = SqlState.ExecSqlOK Then
                                                            FlagImporImage = True
                                                        End If
                                                    ElseIf mtemp = "!" Then
                                                        ' The message is only stored and the loop goes on;
                                                        ' it is shown at the end only if no image at all was
                                                        ' imported.
                                                        MsgBuffer = "Server eQSL in Overload - " &
                                                            "Download Stopped"

                                                    End If
                                                    ' The pause follows every web request, whatever its
                                                    ' outcome, but not ids whose image already existed.
                                                    Thread.Sleep(waitValue)
                                                End If

                                            End If
                                        Next
                                        ' The counter grows by one per file record with at least
                                        ' one new image, not per image file.
                                        If FlagImporImage Then
                                            NumAdifImportedImage += 1
                                            FlagImporImage = False
                                        End If
                                    End If
                                End If
                            End If
                        Next n
                        Tr.Close()
                        Tr.Dispose()
                        Wf.Close()
                        If MsgBuffer <> "" And NumAdifImportedImage = 0 Then
                            MsgBox(MsgBuffer, MsgBoxStyle.Critical)
                        Else
                            mtemp = "Tot eQsl images imported : " &
                                NumAdifImportedImage
                            RaiseEvent ProcessAdifImport(mtemp)
                            MsgBox(mtemp, MsgBoxStyle.Information)
                        End If
                    End If
                Else
                    MsgBox(GetResource("MsgNoValidAdif") &
                        " eQSL", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(GetResource("MsgNoValidAdif") &
                        " eQSL", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' Unlike ImportAdifEQSL, an exception here is shown to the user.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        If Wf IsNot Nothing Then Wf.Dispose()
    End Sub
    ''' <summary>
    ''' True when the extension is one of the listed image types, ignoring case, e.g. "card.JPG". A
    ''' path with no extension, such as the overload marker "!", gives an empty extension, and
    ''' Nothing gives Nothing; both then return False.
    ''' </summary>
    Function IsGraphicFile(filePath As String) As Boolean
        Dim permittedExtensions As String() = New String() {".jpg", ".jpeg", ".png", ".gif", ".bmp", ".tif", ".tiff", ".ico"}

        ' Get the file extension
        Dim fileExtension As String = System.IO.Path.GetExtension(filePath)

        ' Check if the extension is a permitted graphic format
        For Each permittedExtension As String In permittedExtensions
            If String.Equals(fileExtension, permittedExtension, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Downloads one server-relative path into a local file and reuses SqlState as a success flag:
    ''' ExecSqlOK on success, ExecSqlError on any failure.
    ''' </summary>
    Private Function GetImagesEqsl(ParFileEqsl As String, ParFileLocal As String) As SqlState
        Dim dw As System.Net.WebClient = Nothing
        Dim result As SqlState = SqlState.ExecSqlOK
        Try

            dw = New System.Net.WebClient
            ' Only the scheme, host and port of the configured EQSL address are kept, followed by
            ' "/"; ParFileEqsl is appended to that unchanged.
            Dim eqslurlServer As String = New Uri(ClassWeb.Url("EQSL")).GetLeftPart(UriPartial.Authority) & "/"

            dw.DownloadFile(eqslurlServer & ParFileEqsl, ParFileLocal)

            dw.Dispose()

        Catch ex As Exception
            result = SqlState.ExecSqlError
            If dw IsNot Nothing Then dw.Dispose()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Credits an eQSL confirmation on every log row matching the record and returns the SqlState
    ''' of the last update made. If no row matches or the reader does not open, the result stays
    ''' ExecSqlUnknow, which the caller reports as not in the log; an exception gives ExecSqlError.
    ''' </summary>
    Private Function CheckCreditQsoEQSL(ByVal ParQso As QSOLOG, ByRef isNew As Boolean) _
                                                                             As SqlState
        CheckCreditQsoEQSL = SqlState.ExecSqlUnknow
        Try
            Dim Sql_String As String = ""
            Dim dataOr As DateTime
            Dim dataMax As DateTime
            ' BETWEEN includes both ends, so a start of 12:30 matches log starts from 12:25 to
            ' 12:35. This leaves room for the minute-only time taken from TIME_ON and small clock
            ' differences.
            dataOr = ParQso.DATAUTC_ON.AddMinutes(-5)
            dataMax = ParQso.DATAUTC_ON.AddMinutes(5)
            Sql_String = "SELECT id FROM mylog WHERE"
            Sql_String = Sql_String &
                    " CALLSIGN=" & CTsql(ParQso.CALLSIGN) & " AND"
            Sql_String = Sql_String &
                    " BANDA=" & CTsql(ParQso.BANDA) & " AND"
            Sql_String = Sql_String &
                    " MODO=" & CTsql(ParQso.MODO) & " AND"

            Sql_String = Sql_String &
                    " DATAUTC BETWEEN " & DTsql(dataOr) & " AND " &
                    DTsql(dataMax)
            Dim Rs_ExQsl As OleDb.OleDbDataReader = Nothing

            Dim iDList As New ArrayList
            If OpenReaderOnDataBase(Sql_String, Rs_ExQsl) = SqlState.ExecSqlOK Then
                If Rs_ExQsl.HasRows Then
                    While Rs_ExQsl.Read
                        ' Ids that come out as 0 are skipped in the loop below.
                        iDList.Add(NTV(Rs_ExQsl("ID"), 0))

                    End While

                End If
            End If
            For i = 0 To iDList.Count - 1

                If iDList(i) > 0 Then
                    ' isNew is reset before each update, so the caller sees only what the last
                    ' matching row's update leaves in it.
                    isNew = False


                    CheckCreditQsoEQSL = Aggiornamento_EQSL_LOTW(False, True, CInt(iDList(i)), "", "Y", "", "", isNew, "", New DateTime(1900, 1, 1), New DateTime(1900, 1, 1), True)

                End If


            Next


        Catch ex As Exception
            CheckCreditQsoEQSL = SqlState.ExecSqlError
        End Try


    End Function

    ''' <summary>
    ''' Returns the ids of the log rows found by the same callsign, band, mode and ±5-minute query
    ''' as CheckCreditQsoEQSL, without changing them. flagChiudiDB, True by default, calls
    ''' CloseDBLog after the read. An exception returns the ids gathered so far, possibly none, and
    ''' skips CloseDBLog.
    ''' </summary>
    Private Function GetIDQsoEQSL(ByVal ParQso As QSOLOG, Optional ByVal flagChiudiDB As Boolean = True) As List(Of Integer)
        Dim iDList As New List(Of Integer)
        Try
            Dim Sql_String As String = ""
            Dim dataOr As DateTime
            Dim dataMax As DateTime
            dataOr = ParQso.DATAUTC_ON.AddMinutes(-5)
            dataMax = ParQso.DATAUTC_ON.AddMinutes(5)
            Sql_String = "SELECT id FROM mylog WHERE"
            Sql_String = Sql_String &
                    " CALLSIGN=" & CTsql(ParQso.CALLSIGN) & " AND"
            Sql_String = Sql_String &
                    " BANDA=" & CTsql(ParQso.BANDA) & " AND"
            Sql_String = Sql_String &
                    " MODO=" & CTsql(ParQso.MODO) & " AND"

            Sql_String = Sql_String &
                    " DATAUTC BETWEEN " & DTsql(dataOr) & " AND " &
                    DTsql(dataMax)
            Dim Rs_ExQsl As OleDb.OleDbDataReader = Nothing


            If OpenReaderOnDataBase(Sql_String, Rs_ExQsl) = SqlState.ExecSqlOK Then
                If Rs_ExQsl.HasRows Then
                    While Rs_ExQsl.Read
                        iDList.Add(NTV(Rs_ExQsl("ID"), 0))

                    End While

                End If
            End If
            If flagChiudiDB Then
                CloseDBLog()
            End If

        Catch ex As Exception
        End Try
        Return iDList

    End Function
    ''' <summary>
    ''' Maps an imported mode name onto a log mode. An exact OMMode name or custom mode is returned
    ''' as it is; otherwise substring rules are tried in order, then a fixed table, and anything
    ''' else becomes "????". Matching is case-sensitive, and both callers pass upper-case text.
    ''' </summary>
    Public Function TraslateModeImport(ByRef ParMode As String) As String
        Dim ConfLoc As Boolean
        Dim Mode As String = ""

        TraslateModeImport = ""
        For i = 0 To [Enum].GetNames(GetType(OMMode)).Length - 1
            If [Enum].GetNames(GetType(OMMode))(i) = ParMode Then
                ConfLoc = True

                Return ParMode
            End If
        Next
        If Not ConfLoc Then
            ' modo custom
            For Each VarMode As Object In VistaLogOM.CustomModes
                ' Custom modes are compared through CStr with the same exact, case-sensitive test.
                If CStr(VarMode) = ParMode Then
                    ConfLoc = True
                    Return ParMode
                End If
            Next
        End If
        If Not ConfLoc Then
            ' The first substring hit wins, so order matters: "HELL80" becomes "HELL", and
            ' "PACTOR", when it is neither an OMMode name nor a custom mode, contains "TOR" and
            ' becomes "AMTORFEC".
            If ParMode.Contains("THR") Then
                Mode = "THRB"
            ElseIf ParMode.Contains("HELL") Then
                Mode = "HELL"
            ElseIf ParMode.Contains("TOR") Then
                Mode = "AMTORFEC"
            ElseIf ParMode.Contains("44") Then
                Mode = "JT44"
            ElseIf ParMode.Contains("MFSK8") Then
                Mode = "MFSK8"
            ElseIf ParMode.Contains("MFSK16") Then
                Mode = "MFSK16"
            ElseIf ParMode.Contains("FAX") Then
                Mode = "FAX"
            ElseIf ParMode.Contains("CLO") Then
                Mode = "CLO"

            ElseIf ParMode.Contains("DSTAR") Or ParMode.Contains("DIGITALVOICE") Then
                Mode = "DV"
            ElseIf ParMode.Contains("DOMINO") Then
                Mode = "DOMINO"
            ElseIf ParMode.Contains("JT65") Then
                Mode = "JT65"
            ElseIf ParMode.Contains("OPERA") Then
                Mode = "OPERA"
            Else
                ' Only exact names reach this table, e.g. "USB" and "J3E" both give "SSB" and
                ' "A1A" gives "CW"; an empty mode not among the custom modes ends here as "????".
                Select Case ParMode
                    Case "SSB", "LSB", "USB"
                        Mode = "SSB"
                    Case "SSTV", "STV", "ATV"
                        Mode = "SSTV"
                    Case "RTTY", "TTY"
                        Mode = "RTTY"

                    Case "MFSK"
                        Mode = "MFSK16"
                    Case "PSK"
                        Mode = "PSK31"
                    Case "PACKET"
                        Mode = "PKT"
                    Case "QPSK"
                        Mode = "QPSK31"
                    Case "A1A"
                        Mode = "CW"
                    Case "A3A"
                        Mode = "AM"
                    Case "F2D", "F3E"
                        Mode = "FM"
                    Case "J3E"
                        Mode = "SSB"
                    Case "J1", "J2", "F1"
                        Mode = "RTTY"
                    Case Else
                        ' "????" is not empty, so callers that test only for an empty mode still
                        ' go on with a record that has it.
                        Mode = "????"
                End Select

            End If
        End If
        Return Mode
    End Function

End Class
