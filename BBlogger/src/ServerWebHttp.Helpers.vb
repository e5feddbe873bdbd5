Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json

''' <summary>
''' The web server's helpers that its request handler calls: responses, embedded pages, the
''' session check, the multipart reader, the ADIF import and search end points, and the QSO
''' read/write/delete through BBL.
''' </summary>
Partial Public Class ServerWebHttp

#Region "Risposte e risorse"
    ''' <summary>
    ''' Encodes the text as UTF-8, with Nothing becoming an empty body, and appends the charset
    ''' itself, so callers pass only the bare media type such as "application/json".
    ''' </summary>
    Private Sub WriteResponse(ByVal response As HttpListenerResponse, ByVal text As String, ByVal contentType As String)
        WriteResponseBytes(response, Encoding.UTF8.GetBytes(If(text, "")), contentType & "; charset=utf-8")
    End Sub

    ''' <summary>
    ''' Sets the length before writing so the listener sends a fixed Content-Length. The content
    ''' type is used exactly as given. This method does not close the stream or the response.
    ''' </summary>
    Private Sub WriteResponseBytes(ByVal response As HttpListenerResponse, ByVal data As Byte(), ByVal contentType As String)
        response.ContentType = contentType
        response.ContentLength64 = data.Length
        response.OutputStream.Write(data, 0, data.Length)
    End Sub

    ''' <summary>The embedded page as text, "" when the assembly has no such resource.</summary>
    Public Function LeggiRisorsaEmbedded(ByVal resourceName As String) As String
        Dim b = LeggiRisorsaEmbeddedBytes(resourceName)
        ' A Nothing result from the byte reader turns into an empty string, so callers never get
        ' Nothing.
        Return If(b Is Nothing, "", Encoding.UTF8.GetString(b))
    End Function
#End Region

#Region "Sessione"
    ''' <summary>True when the request carries the cookie of a session opened by /login.</summary>
    Private Function IsSessionValid(ByVal request As HttpListenerRequest) As Boolean
        ' The session is identified only by this cookie's value. A request without the cookie is
        ' treated as not logged in.
        Dim c As Cookie = request.Cookies("bblogger_session")
        If c Is Nothing Then Return False
        ' The set is read under a lock on itself, so any code that adds or removes sessions has to
        ' lock the same object.
        SyncLock validSessions
            Return validSessions.Contains(c.Value)
        End SyncLock
    End Function

    Private Shared Function Sha256Hex(ByVal text As String) As String
        Using sha = Global.System.Security.Cryptography.SHA256.Create()
            ' Gives lowercase hex, two characters per byte and 64 in all. For example, a byte 0x0A
            ' becomes "0a".
            Return String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function
#End Region

#Region "Multipart"
    Private Shared Function ExtractBoundary(ByVal contentType As String) As String
        ' The match ignores case. The result is everything after the 9 characters of "boundary=",
        ' with surrounding quotes removed, so 'multipart/form-data; boundary="abc"' gives abc. A
        ' missing boundary throws to the caller.
        Dim i = contentType.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
        If i < 0 Then Throw New Exception("Missing multipart boundary")
        Return contentType.Substring(i + 9).Trim(""""c)
    End Function

    ''' <summary>Splits a multipart/form-data body into its parts by name.</summary>
    Private Shared Function ParseMultipartData(ByVal body As Byte(), ByVal boundary As String) As Dictionary(Of String, MultipartData)
        ' Parts are keyed by field name, so a later part with the same name replaces the earlier
        ' one.
        Dim parts As New Dictionary(Of String, MultipartData)
        ' Because each character holds exactly one byte, string offsets equal byte offsets, and
        ' enc.GetBytes below restores the original bytes.
        Dim enc = Encoding.GetEncoding(28591) ' byte for byte, so file data survives
        Dim text = enc.GetString(body)
        ' Splitting on "--" plus the boundary also yields the preamble before the first delimiter
        ' and the closing "--" chunk. Neither contains a blank line, so the check below skips
        ' both.
        For Each chunk In text.Split({"--" & boundary}, StringSplitOptions.None)
            Dim headEnd = chunk.IndexOf(vbCrLf & vbCrLf)
            If headEnd < 0 Then Continue For
            Dim head = chunk.Substring(0, headEnd)
            ' The +4 skips the CRLF CRLF that ends the headers. The CRLF that precedes the next
            ' delimiter is removed next.
            Dim data = chunk.Substring(headEnd + 4)
            If data.EndsWith(vbCrLf) Then data = data.Substring(0, data.Length - 2)
            Dim p As New MultipartData
            For Each h In head.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                ' The 13 is the length of "Content-Type:".
                If h.StartsWith("Content-Type:", StringComparison.OrdinalIgnoreCase) Then p.ContentType = h.Substring(13).Trim()
                For Each kv In h.Split(";"c)
                    Dim t = kv.Trim()
                    ' The match is case-sensitive. "filename=" does not start with "name=", so the
                    ' two never collide. Content-Disposition: form-data; name="adifFile";
                    ' filename="log.adi" gives Name adifFile and FileName log.adi.
                    If t.StartsWith("name=") Then p.Name = t.Substring(5).Trim(""""c)
                    If t.StartsWith("filename=") Then p.FileName = t.Substring(9).Trim(""""c)
                Next
            Next
            ' Parts without a name are dropped.
            If p.Name Is Nothing Then Continue For
            p.FileData = enc.GetBytes(data)
            ' Value decodes the same raw bytes as UTF-8, so text fields with accented characters
            ' come out correctly, while FileData keeps the exact bytes.
            p.Value = Encoding.UTF8.GetString(p.FileData)
            parts(p.Name) = p
        Next
        Return parts
    End Function

    Private Shared Function GetStringValue(ByVal parts As Dictionary(Of String, MultipartData), ByVal key As String) As String
        ' Returns Nothing for a missing field. The import handler reads that as false for flags
        ' and as 0 for the minutes.
        Return If(parts.ContainsKey(key), parts(key).Value, Nothing)
    End Function
#End Region

#Region "Log"
    ''' <summary>Copy of the log grid's table, handed over by the log view.</summary>
    Private Sub AggiornaGrigliaWeb(ByVal dt As DataTable)
        ' A private copy keeps later edits to the grid's table from reaching the web side. Passing
        ' Nothing leaves the previous copy in place.
        If dt IsNot Nothing Then logDTable = dt.Copy()
    End Sub

    Private Function TornaDataTable() As DataTable
        ' Fills the copy lazily from the grid on first use. If the grid's DataSource is not a
        ' DataTable, TryCast gives Nothing and nothing is stored.
        If logDTable Is Nothing AndAlso MyLogger IsNot Nothing Then AggiornaGrigliaWeb(TryCast(MyLogger.GridLog.DataSource, DataTable))
        ' Each caller gets its own copy, so it can iterate without seeing later replacements.
        Return If(logDTable Is Nothing, Nothing, logDTable.Copy())
    End Function

    ''' <summary>The QSO's fields by name.</summary>
    Private Shared Function QsoToDictionary(ByVal q As ClassBBlogger.QSOLOG) As Dictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)
        ' Reads public fields only, not properties.
        For Each f In GetType(ClassBBlogger.QSOLOG).GetFields()
            d(f.Name) = f.GetValue(q)
        Next
        Return d
    End Function

    ''' <summary>Sets the QSO's fields named in the dictionary (names as QsoToDictionary gives them).</summary>
    Private Shared Function DictionaryToQso(ByVal data As Dictionary(Of String, Object), ByVal q As ClassBBlogger.QSOLOG) As ClassBBlogger.QSOLOG
        ' SetValue writes into this boxed object, and the result is read back from the same box at
        ' the end.
        Dim boxed As Object = q
        For Each f In GetType(ClassBBlogger.QSOLOG).GetFields()
            ' Keys are matched ignoring case, and the first match wins, so "callsign" sets
            ' CALLSIGN.
            Dim key = data.Keys.FirstOrDefault(Function(k) k.Equals(f.Name, StringComparison.OrdinalIgnoreCase))
            ' ID is never taken from the data. A Nothing value leaves the field as it was.
            If key Is Nothing OrElse data(key) Is Nothing OrElse f.Name = "ID" Then Continue For
            Try
                ' Enum fields are parsed by name. Other fields go through Convert.ChangeType, so
                ' "14.074" becomes a Double field's value. A value that fails to convert is
                ' skipped silently, and the field keeps its previous content.
                f.SetValue(boxed, If(f.FieldType.IsEnum, [Enum].Parse(f.FieldType, data(key).ToString), Convert.ChangeType(data(key), f.FieldType)))
            Catch ex As Exception
            End Try
        Next
        Return CType(boxed, ClassBBlogger.QSOLOG)
    End Function

    Private Function ModificaQSOInDatabase(ByVal data As Dictionary(Of String, Object)) As Boolean
        ' The data must carry an "ID" key convertible to Integer, otherwise this throws.
        Dim id = CInt(data("ID"))
        ' Starting from the stored QSO means fields absent from the data keep their database
        ' values. ID is set back afterwards because DictionaryToQso skips it.
        Dim q = DictionaryToQso(data, BBL.GetDataQSo(id, 0))
        q.ID = id
        If BBL.UpdateQso(q) <> ClassBBlogger.SqlState.ExecSqlOK Then Return False
        ' Listeners are notified only after the update succeeded.
        RaiseEvent Aggiornarecord(q)
        Return True
    End Function

    Private Function SalvaQSOInDatabase(ByVal data As Dictionary(Of String, Object)) As Boolean
        ' The new QSO takes its call, log name and log type from the open log, and both times are
        ' set to the current UTC. Any of these can be overridden by matching keys in the data.
        Dim q = DictionaryToQso(data, New ClassBBlogger.QSOLOG With {.MYCALL = VistaLogOM.MYCALL, .LOGNAME = VistaLogOM.LOGNAME, .TIPO_LOG = VistaLogOM.TIPOLOG, .DATAUTC_ON = Date.UtcNow, .DATAUTC_OFF = Date.UtcNow})
        Return BBL.WriteNewQso(q, False, False) = ClassBBlogger.SqlState.ExecSqlOK
    End Function

    Private Function CancellaQsoDalDatabase(ByVal qsoId As String) As Boolean
        Dim id As Integer
        ' A non-numeric id returns False without touching the database, and the delete event is
        ' raised only on success.
        If Not Integer.TryParse(qsoId, id) Then Return False
        If Not BBL.CancellaSingoloQso(id) Then Return False
        RaiseEvent Deleterecord(id)
        Return True
    End Function

    Private Shared Function ElencoBande() As List(Of String)
        ' Underscores are removed from the enum names, so a name like A_B is listed as AB.
        Return [Enum].GetNames(GetType(ClassBBlogger.OMBand)).Select(Function(b) b.Replace("_", "")).ToList()
    End Function

    Private Shared Function ElencoMode() As List(Of String)
        Dim l = [Enum].GetNames(GetType(ClassBBlogger.OMMode)).ToList()
        ' Custom modes follow the built-in ones. Cast(Of String) throws if any entry is not a
        ' String.
        If VistaLogOM.CustomModes IsNot Nothing Then l.AddRange(VistaLogOM.CustomModes.Cast(Of String))
        Return l
    End Function

    ''' <summary>The satellites of Satlist.txt in the program folder (as the QSO window lists them).</summary>
    Private Shared Function LoadSat() As List(Of String)
        ' The empty first entry stands for no satellite. A missing file leaves only that entry.
        Dim l As New List(Of String) From {""}
        Dim p = Path.Combine(Application.StartupPath, "Satlist.txt")
        If File.Exists(p) Then l.AddRange(File.ReadAllLines(p))
        Return l
    End Function

    ''' <summary>Opens the quick QSO window on the main window's thread.</summary>
    Private Sub ApriFormQSOFast()
        ' Invoke blocks the request thread until the UI thread has run this. An existing window is
        ' reused unless it has been disposed.
        fbase.Invoke(Sub()
                         If ffast Is Nothing OrElse ffast.IsDisposed Then ffast = New FormQSOFast
                         ffast.Show()
                         ffast.BringToFront()
                     End Sub)
    End Sub

    ''' <summary>GET /search?call=X: the QSOs of the open log with that call, as JSON.</summary>
    Private Sub HandleSearchEndpoint(ByVal request As HttpListenerRequest, ByVal response As HttpListenerResponse)
        If Not IsSessionValid(request) Then
            response.StatusCode = 401
            WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
            Return
        End If
        ' "call" takes precedence over "search". The term is upper-cased for a case-insensitive
        ' substring match, so "iz1" matches both IZ1ABC and K/IZ1ABC. An empty term returns an
        ' empty JSON array.
        Dim cerca As String = If(request.QueryString("call"), If(request.QueryString("search"), "")).Trim().ToUpper()
        Dim dt = TornaDataTable()
        Dim righe As New List(Of Dictionary(Of String, Object))
        If dt IsNot Nothing AndAlso dt.Columns.Contains("CALLSIGN") AndAlso cerca <> "" Then
            For Each r As DataRow In dt.Rows
                ' Each matching row becomes a column-name-to-value dictionary, which serializes as
                ' one JSON object.
                If r("CALLSIGN").ToString.ToUpper.Contains(cerca) Then righe.Add(dt.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName, Function(c) r(c)))
            Next
        End If
        WriteResponse(response, JsonConvert.SerializeObject(righe), "application/json")
    End Sub

    ''' <summary>
    ''' POST /import-adif (multipart: the file "adifFile" and the options): saves the options,
    ''' starts the import in the background and answers its importId, which /check-import-status
    ''' and /cancel-import use.
    ''' </summary>
    Private Sub HandleAdifImport(ByVal request As HttpListenerRequest, ByVal response As HttpListenerResponse)
        If Not IsSessionValid(request) Then
            response.StatusCode = 401
            WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
            Return
        End If
        ' The whole body is buffered in memory before parsing.
        Dim body As New MemoryStream()
        request.InputStream.CopyTo(body)
        Dim parts = ParseMultipartData(body.ToArray(), ExtractBoundary(request.ContentType))
        ' The first part that has a filename is taken as the ADIF file, whatever its field name.
        Dim file = parts.Values.FirstOrDefault(Function(p) p.FileName IsNot Nothing)
        If file.FileData Is Nothing OrElse file.FileData.Length = 0 Then
            response.StatusCode = 400
            WriteResponse(response, "{""success"":false,""error"":""No ADIF file""}", "application/json")
            Return
        End If
        ' "true" or "on" in any case, or "1", counts as set. Anything else, or a missing field, is
        ' false.
        Dim flag = Function(k As String) GetStringValue(parts, k) IsNot Nothing AndAlso (GetStringValue(parts, k).ToLower = "true" Or GetStringValue(parts, k) = "1" Or GetStringValue(parts, k).ToLower = "on")
        Dim updateMissing = flag("updateMissing"), forceUpdate = flag("forceUpdate"), skipExisting = flag("skipExisting"), checkDxcc = flag("checkDxcc")
        Dim minuti As Integer = 0
        ' TryParse leaves 0 when the field is missing or not a number. The value reaches the
        ' import as a Short.
        Integer.TryParse(GetStringValue(parts, "doubleMinutes"), minuti)
        SaveImportAdifSettings(updateMissing, forceUpdate, skipExisting, minuti, checkDxcc)

        ' A GUID in the name keeps concurrent uploads from overwriting each other's temporary
        ' file.
        Dim fileName = Path.Combine(Path.GetTempPath(), "bbl_import_" & Guid.NewGuid().ToString("N") & ".adi")
        IO.File.WriteAllBytes(fileName, file.FileData)
        Dim importId = Guid.NewGuid().ToString()
        Dim cts As New CancellationTokenSource()
        ' The token and the "Started" entry are both registered before the thread starts, so
        ' cancel and status requests can find the import immediately.
        SyncLock importLock
            activeImportTokens(importId) = cts
        End SyncLock
        SyncLock progressLock
            importProgressData(importId) = New ImportProgressInfo With {.Status = "Started", .CurrentRecord = 0, .TotalRecords = 0, .IsCompleted = False}
        End SyncLock
        ' Capturing the log now makes the import use the log that was open when the request
        ' arrived.
        Dim log = VistaLogOM
        Dim t As New Thread(
            Sub()
                ' Stays Nothing if ImportAdifWeb throws, in which case Status is stored as the
                ' JSON text "null".
                Dim esitoImport As ImportWebResult = Nothing
                Try
                    esitoImport = ImportAdifWeb(fileName, log, checkDxcc, updateMissing, forceUpdate, skipExisting, CShort(minuti), cts.Token, importId)
                Finally
                    SyncLock progressLock
                        ' A fresh entry is created if the one added at start is no longer there.
                        Dim p = If(importProgressData.ContainsKey(importId), importProgressData(importId), New ImportProgressInfo)
                        p.IsCompleted = True
                        p.Status = JsonConvert.SerializeObject(esitoImport)
                        importProgressData(importId) = p
                    End SyncLock
                    SyncLock importLock
                        activeImportTokens.Remove(importId)
                    End SyncLock
                    Try
                        IO.File.Delete(fileName)
                    Catch ex As Exception
                    End Try
                End Try
            End Sub)
        ' Being a background thread, the import does not keep the process alive at exit.
        t.IsBackground = True
        t.Start()
        ' Answers at once, before the import finishes. The client polls using the returned
        ' importId.
        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .importId = importId}), "application/json")
    End Sub
#End Region

#Region "QSL"
    Private Shared Function CercaEmailSuQrz(ByVal callsign As String) As String
        Dim om As New ClassBBlogger.OM With {.CALLSIGN = callsign}
        ' GetCallQRZCOM fills the OM object in place, and only its EMAIL is returned.
        ClassWeb.GetCallQRZCOM(om)
        Return om.EMAIL
    End Function

    Private Shared Function CercaEmailSuHamQth(ByVal callsign As String) As String
        Dim om As New ClassBBlogger.OM With {.CALLSIGN = callsign}
        ClassWeb.GetHamQth(om)
        Return om.EMAIL
    End Function

    ''' <summary>Mails the QSL of the QSO (its data as text) to the address; "" when sent.</summary>
    Private Function InviaQsl(ByVal qsoId As String, ByVal email As String, ByVal comment As String) As String
        Dim id As Integer
        If Not Integer.TryParse(qsoId, id) Then Return "Invalid QSO ID"
        Dim q = BBL.GetDataQSo(id, 0)
        Dim om As New ClassBBlogger.OM
        BBL.GetMyDataOM(om)
        ' The body is laid out as a header line, then a line with UTC time, band, mode and sent
        ' RST, then the caller's comment.
        Dim testo = "QSL " & q.MYCALL & " - " & q.CALLSIGN & vbCrLf & q.DATAUTC_ON.ToString("yyyy-MM-dd HH:mm") & " UTC  " & q.BANDA & "  " & q.MODO & "  RST " & q.RSTs & vbCrLf & comment
        Dim r = BBL.InviaEmail(om, email, "QSL " & q.MYCALL & " - " & q.CALLSIGN, testo, "", 15000)
        ' An empty or blank result from InviaEmail means sent. Any other text is returned as the
        ' error.
        If String.IsNullOrWhiteSpace(r) Then
            ' Only after a successful send is QSLsByEmail stamped with the database's current
            ' date. The event carries local time.
            BBL.ExecSqlParametri("UPDATE EQSL SET QSLsByEmail = DATE() WHERE EID=?", id)
            RaiseEvent RefreshLogAfterQslSend(id, Date.Now)
        End If
        Return r
    End Function

    ''' <summary>Sends the QSO to eQSL with the message and marks it sent; "" when done.</summary>
    Private Function ConfirmQsoToEqsl(ByVal qsoId As Integer, ByVal message As String) As String
        Dim q = BBL.GetDataQSo(qsoId, 0)
        ' Any result other than INVIATO reports failure and leaves the QSO unmarked.
        If ClassWeb.InvioDatiEQSL(q, message, False) <> invioRet.INVIATO Then Return "eQSL upload failed"
        ' Records the eQSL as sent with "Y" before notifying listeners.
        BBL.UpdateEqslLotwSentChange(qsoId, "Y", "")
        RaiseEvent AggiornaeQslInviata(qsoId, "Y")
        Return ""
    End Function
#End Region

End Class
