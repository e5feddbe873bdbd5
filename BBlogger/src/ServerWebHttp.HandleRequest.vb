Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Partial Public Class ServerWebHttp

#Region "Web Request Handling"
    ' Handler universale che riceve la richiesta HTTP e decide come servire la risorsa richiesta.

    Private Sub HandleRequest(context As HttpListenerContext)

        ' Every request is counted in activeOperations for its whole lifetime. The increment sits
        ' inside the Try and the matching decrement is in the Finally, so each Return below still
        ' brings the counter back down, including the early redirects and error replies. Both
        ' changes are made under connLock because the listener can run this handler on several
        ' threads at once.
        Try
            SyncLock connLock
                activeOperations += 1
            End SyncLock
            Dim response = context.Response
            Dim request = context.Request

            'Richiesta logo bblogger
            Dim requestPath As String = request.Url.AbsolutePath.ToLower()
            ' The path is lowercased once, so every comparison below ignores case: '/LOG.HTML' and
            ' '/log.html' reach the same case. The two image checks use EndsWith and run before
            ' the Select. Any path ending in the file name, such as '/img/favicon.ico', is
            ' therefore answered from the embedded resource, and no session check is made.
            If requestPath.EndsWith("/bblogger-logo.png") Then
                ' A Nothing result from the resource reader counts as missing and becomes a 404
                ' with a short text body instead of an empty image.
                Dim logoBytes = LeggiRisorsaEmbeddedBytes("BBlogger.bblogger-logo.png")
                If logoBytes IsNot Nothing Then
                    response.ContentType = "image/png"
                    WriteResponseBytes(response, logoBytes, "image/png")
                Else
                    response.StatusCode = 404
                    WriteResponse(response, "Image not found", "text/plain")
                End If
                Return
            ElseIf requestPath.EndsWith("/favicon.ico") Then
                ' For the icon the 404 carries an empty text body, unlike the logo's "Image not
                ' found" message.
                Dim iconBytes = LeggiRisorsaEmbeddedBytes("BBlogger.favicon.ico")
                If iconBytes IsNot Nothing Then
                    response.ContentType = "image/x-icon"
                    WriteResponseBytes(response, iconBytes, "image/x-icon")
                Else
                    response.StatusCode = 404
                    WriteResponse(response, "", "text/plain")
                End If
                Return
            End If

            ' Dispatch is an exact match on the lowercased path. AbsolutePath holds no query
            ' string, so '/qso?id=5' lands in the '/qso' case. Protected HTML pages refuse with a
            ' 302 to the login page and protected JSON endpoints with 401. Some cases, such as
            ' '/modes', '/bands', '/search.html' or '/refreshdata', call IsSessionValid nowhere.
            Select Case requestPath
#Region "pagine Web"
                ' The home page is sent from the embedded resources with no session check.
                Case "/", "/index.html"
                    'home page
                    Dim html = LeggiRisorsaEmbedded("BBlogger.index.html")
                    WriteResponse(response, html, "text/html")

                Case "/log.html"
                    ' When the session check fails, the browser is redirected with the current
                    ' path URL-encoded into returnUrl; for example '/log.html' becomes
                    ' '/login.html?returnUrl=%2Flog.html'. Return leaves the handler without
                    ' writing a body, and the Finally still runs.
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 302
                        response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                        Return
                    End If

                    ' Log list page
                    Try
                        ' Before the page is sent, the desktop grid's DataSource is converted to a
                        ' DataTable, passed through AggiornaGrigliaWeb and assigned back. Any
                        ' exception from this step is swallowed, including a DataSource that is
                        ' not a DataTable, so the HTML page is still delivered when the grid could
                        ' not be refreshed.
                        Dim qlist As DataGridView = MyLogger.GridLog

                        Dim dt As DataTable = qlist.DataSource
                        AggiornaGrigliaWeb(dt)
                        qlist.DataSource = dt
                    Catch ex As Exception

                    End Try
                    Dim html = LeggiRisorsaEmbedded("BBlogger.log.html")
                    WriteResponse(response, html, "text/html")

                Case "/nuovoqso.html"
                    'aggiunge un nuovo Qso al log
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 302
                        response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                        Return
                    End If
                    ' The page is written before the id is examined, so the branch below cannot
                    ' change the response. ApriFormQSOFast is called only when 'id' is missing,
                    ' not an integer, or zero. For example '?id=abc' and '?id=0' both call it,
                    ' while '?id=42' does not.
                    Dim html = LeggiRisorsaEmbedded("BBlogger.Nuovoqso.html")
                    WriteResponse(response, html, "text/html")
                    Dim QSOIdStr As String = request.QueryString("id")
                    Dim QSOId As Integer = 0
                    'finestra editing qso. se id è vuoto o non è un numero valido allora apro new QSO
                    If String.IsNullOrEmpty(QSOIdStr) OrElse Not Integer.TryParse(QSOIdStr, QSOId) OrElse QSOId = 0 Then
                        ApriFormQSOFast()
                    End If
                Case "/search.html"
                    'search page
                    Dim searchHtml = LeggiRisorsaEmbedded("BBlogger.search.html")
                    ' The search page is served without a session check, and the '/search' API it
                    ' talks to is handed to HandleSearchEndpoint further down.
                    WriteResponse(response, searchHtml, "text/html")

                Case "/login.html"
                    'login page
                    Dim html = LeggiRisorsaEmbedded("BBlogger.login.html")
                    ' The login page is always served; it is the target of every 302 redirect in
                    ' this handler.
                    WriteResponse(response, html, "text/html")

                Case "/qsl-manager.html"
                    ' QSL Manager page - REQUIRES AUTHENTICATION
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 302
                        response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                        Return
                    End If
                    ' QSL Manager page
                    Try
                        ' Provo a leggere dalle risorse embedded
                        Dim qslManagerHtml As String = LeggiRisorsaEmbedded("BBlogger.qsl-manager.html")
                        ' Only an exception thrown while reading the embedded page or writing it
                        ' sends control to the filesystem fallback below. A Nothing result is
                        ' passed on to WriteResponse as it is.
                        WriteResponse(response, qslManagerHtml, "text/html")
                    Catch ex As Exception
                        ' Fallback: provo a leggere dal filesystem
                        Try
                            ' The fallback looks for qsl-manager.html next to the executable and
                            ' reads it as UTF-8. A missing file gives 404 and any error while
                            ' reading or writing it gives 500, each with a plain-text message.
                            Dim filePath As String = Path.Combine(Application.StartupPath, "qsl-manager.html")
                            If File.Exists(filePath) Then
                                Dim fileHtml As String = File.ReadAllText(filePath, System.Text.Encoding.UTF8)
                                WriteResponse(response, fileHtml, "text/html")
                            Else
                                response.StatusCode = 404
                                WriteResponse(response, "QSL Manager page not found", "text/plain")
                            End If
                        Catch innerEx As Exception
                            response.StatusCode = 500
                            WriteResponse(response, "Error loading QSL Manager page", "text/plain")
                        End Try
                    End Try

                Case "/import-adif.html"
                    ' ADIF Import page
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 302
                        response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                        Return
                    End If
                    ' Like the other protected pages, the import page redirects to login with a
                    ' returnUrl when the session is not valid.
                    Dim html = LeggiRisorsaEmbedded("BBlogger.import-adif.html")
                    WriteResponse(response, html, "text/html")

                Case "/import-adif"
                    ' ADIF Import API endpoint (POST only)
                    If request.HttpMethod = "POST" Then
                        ' Only POST reaches HandleAdifImport, which is handed both the request and
                        ' the response; nothing is written here after it returns. Every other
                        ' method gets 405. This case makes no session check of its own.
                        HandleAdifImport(request, response)
                    Else
                        response.StatusCode = 405
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If

                Case "/cancel-import"
                    ' Cancel import endpoint
                    Try
                        ' Every import token in activeImportTokens that is not yet cancelled gets
                        ' cancelled, whichever client started it, and the reply counts only the
                        ' tokens switched now. A second call right after the first therefore
                        ' reports 0. The entries themselves stay in the dictionary, so
                        ' '/check-import-status' can still see them.
                        Dim cancelledCount As Integer = 0
                        SyncLock importLock
                            ' ToList copies the entries while importLock is held, so the loop
                            ' walks a fixed snapshot even though it does not change the
                            ' dictionary.
                            For Each kvp As KeyValuePair(Of String, CancellationTokenSource) In activeImportTokens.ToList()
                                If Not kvp.Value.Token.IsCancellationRequested Then
                                    kvp.Value.Cancel()
                                    cancelledCount += 1
                                End If
                            Next
                        End SyncLock

                        ' Example reply after two running imports were stopped:
                        ' {"success":true,"message":"Cancelled 2 active import(s)"}. A failure
                        ' returns 500 with success false and the exception text.
                        Dim cancelResponse As String = JsonConvert.SerializeObject(New With {.success = True, .message = $"Cancelled {cancelledCount} active import(s)"})
                        WriteResponse(response, cancelResponse, "application/json")
                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

                ' The five import options are read fresh on every request through
                ' GetBooleanSetting and GetIntegerSetting, with False or 0 passed as the second
                ' argument. Stored keys are mapped to the names the page uses; for example
                ' 'MinutiDupe' is sent as 'doubleMinutes' and 'NonAggiornareDupe' as
                ' 'skipExisting'.
                Case "/import-adif-settings"
                    ' ADIF Import settings endpoint
                    Try
                        ' Rileggi le impostazioni ogni volta (non usare le variabili globali)
                        Dim settings = New Dictionary(Of String, Object) From {
                        {"updateMissing", GetBooleanSetting("AggiornaDaCallBook", False)},
                        {"forceUpdate", GetBooleanSetting("AggiornaDaCallBookForza", False)},
                        {"skipExisting", GetBooleanSetting("NonAggiornareDupe", False)},
                        {"doubleMinutes", GetIntegerSetting("MinutiDupe", 0)},
                        {"checkDxcc", GetBooleanSetting("CheckDxcc", False)}
                    }

                        ' The dictionary serialises to one JSON object with exactly the five keys
                        ' listed, and settings errors come back as 500 with an 'error' property.
                        Dim json As String = JsonConvert.SerializeObject(settings)
                        WriteResponse(response, json, "application/json")
                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                    End Try

                Case "/check-import-status"
                    ' Check import status endpoint
                    If request.HttpMethod = "POST" Then
                        ' The POST body must be a JSON object with an 'importId' string. A missing
                        ' key or unreadable JSON throws and is answered by the Catch with 500,
                        ' completed true and success false, so a polling page stops on bad input.
                        Try
                            ' Leggi il JSON standard
                            Dim requestBody As New MemoryStream()
                            request.InputStream.CopyTo(requestBody)
                            Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                            Dim statusRequest = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                            Dim importId As String = statusRequest("importId")

                            ' Check if import is still active
                            Dim isActive As Boolean = False
                            ' Two locks are taken one after the other, so the active flag and the
                            ' progress snapshot are read at slightly different moments. The
                            ' decision below tolerates this because it treats "no longer active"
                            ' and "completed" the same way.
                            SyncLock importLock
                                isActive = activeImportTokens.ContainsKey(importId)
                            End SyncLock

                            Dim progressInfo As ImportProgressInfo = Nothing
                            SyncLock progressLock
                                ' Without a progress entry the import is reported as finished with
                                ' Status "Unknown". An unknown or already cleared importId
                                ' therefore yields completed true instead of an error.
                                If importProgressData.ContainsKey(importId) Then
                                    progressInfo = importProgressData(importId)
                                Else
                                    ' No progress found, assume completed
                                    progressInfo = New ImportProgressInfo With {
                                    .CurrentRecord = 0,
                                    .TotalRecords = 0,
                                    .Status = "Unknown",
                                    .IsCompleted = True
                                }
                                End If
                            End SyncLock

                            Dim result As Object = Nothing
                            ' Or evaluates both sides. Either a missing token or IsCompleted ends
                            ' polling with completed true and success true, even if the import
                            ' itself failed; the outcome travels in the status text.
                            If (Not isActive) Or progressInfo.IsCompleted Then
                                ' Se non è attivo oppure completato
                                If progressInfo.Status.StartsWith("{") Then
                                    ' Stato in formato JSON
                                    Try
                                        ' A Status starting with "{" is treated as a JSON result.
                                        ' Untyped DeserializeObject returns a JSON object that
                                        ' serialises back as nested JSON under 'result'. If the
                                        ' text does not parse, the Catch sends the raw text as
                                        ' 'message' instead.
                                        Dim jsonMsg = JsonConvert.DeserializeObject(progressInfo.Status)
                                        result = New With {
                                    .completed = True,
                                    .success = True,
                                    .result = jsonMsg
                                }
                                    Catch jsonEx As Exception
                                        result = New With {
                                    .completed = True,
                                    .success = True,
                                    .message = progressInfo.Status
                                }
                                    End Try
                                Else
                                    ' Stato in testo semplice
                                    result = New With {
                                .completed = True,
                                .success = True,
                                .message = progressInfo.Status
                            }
                                End If
                            Else
                                ' Import is active
                                Dim percentage As Double = 0
                                ' The percentage is computed only when both counts are positive,
                                ' so a zero total never divides. Example: 37 of 150 records gives
                                ' 37/150*100 = 24.666..., rounded to one decimal as 24.7. The
                                ' current count is sent as 'Record', with a capital R.
                                If progressInfo.TotalRecords > 0 AndAlso progressInfo.CurrentRecord > 0 Then
                                    percentage = Math.Round((progressInfo.CurrentRecord / progressInfo.TotalRecords) * 100, 1)
                                End If

                                result = New With {
                                .completed = False,
                                .success = True,
                                .Record = progressInfo.CurrentRecord,
                                .totalRecords = progressInfo.TotalRecords,
                                .message = progressInfo.Status,
                                .percentage = percentage
                            }
                            End If
                            ' Every branch above leaves exactly one anonymous object in result,
                            ' and it is serialised once here.
                            WriteResponse(response, JsonConvert.SerializeObject(result), "application/json")
                        Catch ex As Exception
                            response.StatusCode = 500
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.completed = True, .success = False, .error = ex.Message}), "application/json")
                        End Try
                    Else
                        response.StatusCode = 405
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If

                Case "/select-log"
                    'Imposta il log da usare passando il loglist
                    If Not IsSessionValid(request) Then
                        ' This JSON endpoint refuses with 401 and a small error object instead of
                        ' redirecting, because it is called from script.
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    Try
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        ' The body must be a JSON object with a 'logName' string. A missing key
                        ' raises KeyNotFoundException, which the Catch answers. All failures in
                        ' this case, including a missing name, keep status 200 and report success
                        ' false.
                        Dim data = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)
                        Dim logName As String = data("logName")
                        If String.IsNullOrEmpty(logName) Then
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Missing log name"}), "application/json")
                            Return
                        End If

                        ' apertura del log
                        ResetLogLoadedEvent()
                        ' The order matters. The load event is reset before the log is opened, so
                        ' the wait below is satisfied by this load and not by a signal left from
                        ' an earlier one. The name is also stored as LastLogUsed in the INI file
                        ' before fbase.ApriLog runs.
                        ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", logName)
                        fbase.ApriLog(logName)
                        ' WaitOne(120000) blocks this request thread for up to 120 seconds waiting
                        ' for logLoadedEvent. On timeout a failure JSON is sent, and because
                        ' Return leaves the Sub, the GeneraEventi call after the Try is skipped.
                        If Not logLoadedEvent.WaitOne(120000) Then
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Timeout waiting for log load"}), "application/json")
                            Return
                        End If

                        ' Dopodiché, aggiorna la griglia
                        Dim qlist As DataGridView = MyLogger.GridLog
                        ' Only after the log has loaded is the grid's DataTable refreshed through
                        ' AggiornaGrigliaWeb and reassigned, so the web grid shows the newly
                        ' opened log.
                        Dim dt As DataTable = qlist.DataSource
                        AggiornaGrigliaWeb(dt)
                        qlist.DataSource = dt

                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True}), "application/json")
                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

                    ' GeneraEventi runs only when the Try block finished normally or its Catch
                    ' handled an exception. The early Returns for a missing name or a timeout
                    ' bypass it.
                    GeneraEventi()
#End Region

#Region "Autenticazione Login Challenge Hash"
                ' Any HTTP method on '/login' issues a fresh pair: clientId is a hyphenated GUID
                ' and challenge is a 32-hex-digit GUID in "N" format. The pair is stored under a
                ' lock on the dictionary itself. The JSON is built by interpolation, which needs
                ' no escaping because GUID text contains only hex digits and hyphens.
                Case "/login"
                    ' Login, GET: generate random challenge e clientId
                    Dim clientId = Guid.NewGuid().ToString()
                    Dim challenge = Guid.NewGuid().ToString("N")
                    SyncLock challengeDictionary
                        challengeDictionary(clientId) = challenge
                    End SyncLock
                    ' Example reply shape: {"challenge":"<32 hex digits>","clientId":"<GUID>"}.
                    ' The challenge stays in challengeDictionary until a '/verify' with this
                    ' clientId removes it.
                    Dim resp As String = $"{{""challenge"":""{challenge}"",""clientId"":""{clientId}""}}"
                    WriteResponse(response, resp, "application/json")

                Case "/verify"
                    ' Login, POST: ricevuto hash, controlla e crea token
                    If request.HttpMethod = "POST" Then
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        Dim serializer As New JavaScriptSerializer()
                        ' The body is parsed with JavaScriptSerializer into string pairs, and
                        ' 'clientId', 'user' and 'hash' are all required. A missing key raises an
                        ' exception that no Catch in this case handles. The user name is trimmed
                        ' and lowercased, then compared with AuthUser lowercased.
                        Dim data = serializer.Deserialize(Of Dictionary(Of String, String))(jsonString)
                        Dim clientId = data("clientId")
                        Dim clientUser = data("user").ToLower().Trim()
                        Dim clientHash = data("hash")
                        Dim challenge As String = Nothing

                        ' SICUREZZA: Leggi e rimuovi SUBITO la challenge per prevenire replay attack
                        SyncLock challengeDictionary
                            ' The challenge is removed as soon as it is read, before the user name
                            ' or hash is checked. A clientId is therefore good for exactly one
                            ' '/verify' attempt: a wrong password also uses it up, and the client
                            ' must call '/login' again for a new pair.
                            If challengeDictionary.ContainsKey(clientId) Then
                                challenge = challengeDictionary(clientId)
                                challengeDictionary.Remove(clientId) ' Rimuovi SUBITO (one-time use)
                            End If
                        End SyncLock

                        ' Verifica challenge presente E username corretto
                        If challenge Is Nothing OrElse clientUser <> AuthUser.ToLower Then
                            ' An unknown or already used clientId and a wrong user name both
                            ' produce the same 403 with {"ok":false}, so the reply does not reveal
                            ' which check failed.
                            response.StatusCode = 403
                            WriteResponse(response, "{""ok"":false}", "application/json")
                            Return
                        End If

                        ' La challenge era presente ed è stata eliminata dal dictionary (uso singolo).
                        'Verifica se l'hash fornito dal client corrisponde a quello calcolato qua con la stessa password in ram aggiungendo anche la challenge appena usata.
                        Dim serverHash = Sha256Hex(challenge & AuthPassword)
                        ' The expected value is Sha256Hex of the challenge followed directly by
                        ' AuthPassword. The client must hash the same concatenation in the same
                        ' order, and its text must match Sha256Hex's output exactly for the string
                        ' comparison to succeed.
                        If clientHash = serverHash Then
                            ' On success a new GUID token is added to validSessions under its own
                            ' lock. The same token is sent as the HttpOnly cookie
                            ' 'bblogger_session' with Path=/, so every later request to this
                            ' server carries it.
                            Dim token = Guid.NewGuid().ToString()
                            SyncLock validSessions
                                validSessions.Add(token)
                            End SyncLock
                            Dim sessionCookie = $"bblogger_session={token}; Path=/; HttpOnly"
                            response.AddHeader("Set-Cookie", sessionCookie)
                            WriteResponse(response, "{""ok"":true}", "application/json")
                        Else
                            ' A wrong hash answers 403 exactly like an unknown clientId; the
                            ' challenge has already been consumed at this point.
                            response.StatusCode = 403
                            WriteResponse(response, "{""ok"":false}", "application/json")
                        End If
                    Else
                        response.StatusCode = 405
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If
#End Region

#Region "Gestione Log dei QSO"
                Case "/qso"
                    ' Every method on '/qso' requires a valid session and gets 401 JSON otherwise,
                    ' including the list, single-record and DELETE forms below.
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    'ricevuto il DELETE il cui invio è attivato da elimina qso, un pulsante nella tabella dei qso
                    If request.HttpMethod = "DELETE" Then
                        ' The id is passed to CancellaQsoDalDatabase as the raw query text without
                        ' integer parsing. Only an empty or missing id is rejected here, with 400.
                        Dim qsoId As String = request.QueryString("id")

                        If String.IsNullOrEmpty(qsoId) Then
                            response.StatusCode = 400 ' Bad Request
                            WriteResponse(response, "Missing QSO ID", "text/plain")
                            Return
                        End If
                        ' Cancellazione del QSO dal database; in caso di errore risponde 500 Internal Server Error.
                        If CancellaQsoDalDatabase(qsoId) Then
                            ' Successo
                            WriteResponse(response, "OK", "text/plain")
                        Else
                            ' Fallimento della cancellazione
                            response.StatusCode = 500 ' Internal Server Error
                            WriteResponse(response, "Failed to delete QSO", "text/plain")
                        End If
                    Else
                        'ricevuto il get il cui invio è attivato da editqso. passato l'ID, decodificare e inviare risposta in formato Json
                        Dim qsoIdStr As String = request.QueryString("id") ' Leggi il parametro 'id' dalla query
                        ' When 'id' is present this case returns a single QSO and stops; a
                        ' non-integer id gives 400 JSON. The record is fetched with
                        ' BBL.GetDataQSo, with 0 as the second argument, and converted by
                        ' QsoToDictionary before serialisation. Without 'id' the paged list below
                        ' is built.
                        If Not String.IsNullOrEmpty(qsoIdStr) Then
                            ' Prova a convertire il parametro in un Intero
                            Dim qsoId As Integer
                            If Integer.TryParse(qsoIdStr, qsoId) Then
                                'Estrae i dati dal Database
                                Dim q As ClassBBlogger.QSOLOG = ModuleGlobal.BBL.GetDataQSo(qsoId, 0)
                                'scrive il qso in una forma da poter trasmettere il json
                                Dim qsoObj = QsoToDictionary(q)
                                Dim json = JsonConvert.SerializeObject(qsoObj)
                                WriteResponse(response, json, "application/json")
                            Else
                                ' Rispondi con errore se la conversione intera fallisce
                                response.StatusCode = 400
                                WriteResponse(response, "{""error"":""Invalid ID format""}", "application/json")
                            End If
                            Return
                        End If
                        'leggo tutti i logs direttamente dal DB e creo un oggetto Data table da poter manipolare ed inviarlo come JSON
                        Try
                            ' Defaults are page 1 with 20 rows, no search column and no search
                            ' text, so a plain '/qso' returns the 20 newest QSOs.
                            Dim page As Integer = 1
                            Dim pageSize As Integer = 20
                            Dim sortField As String = ""
                            Dim searchText As String = ""

                            ' Parsing dei query parameters
                            If request.QueryString("page") IsNot Nothing Then
                                ' Integer.TryParse writes 0 into its target when parsing fails.
                                ' '?page=abc' therefore leaves page at 0, which the clamp below
                                ' turns back into 1, and an unparseable pagesize becomes 0 and
                                ' then 20.
                                Integer.TryParse(request.QueryString("page"), page)
                            End If
                            If request.QueryString("pagesize") IsNot Nothing Then
                                Integer.TryParse(request.QueryString("pagesize"), pageSize)
                            End If
                            If request.QueryString("field") IsNot Nothing Then
                                sortField = request.QueryString("field")
                            End If
                            If request.QueryString("search") IsNot Nothing Then
                                searchText = request.QueryString("search")
                            End If
                            ' Example: '?page=-2&pagesize=0' ends as page 1 with 20 rows. There is
                            ' no upper limit on pageSize, so a large value returns every matching
                            ' row in one page.
                            If page < 1 Then page = 1
                            If pageSize < 1 Then pageSize = 20

                            ' === 1. Definisci colonne da rimuovere e mapping rinominazioni
                            Dim columnsToRemove As String() = {"DATA2", "CODEDXCC"}
                            ' Columns are dropped and renamed before filtering and sorting, so the
                            ' 'field' parameter and the sort must use the new names. A search on
                            ' band must send 'BAND', and 'DATA1' no longer exists once it has been
                            ' renamed to 'DATE'.
                            Dim columnsToRename As New Dictionary(Of String, String) From {
                    {"DATA1", "DATE"},
                    {"MODO", "MODE"},
                    {"NAMEOM", "NAME"},
                    {"BANDA", "BAND"}
                }

                            ' === 2. Carica DataTable
                            Dim q As DataTable = TornaDataTable()
                            ' A Nothing table from TornaDataTable is answered with 500 and an
                            ' error object before any column work is tried.
                            If q Is Nothing Then
                                response.StatusCode = 500
                                WriteResponse(response, "{""error"":""Failed to load data from database""}", "application/json")
                                Return
                            End If

                            ' === 3. Rimuovi colonne indesiderate
                            For Each colName As String In columnsToRemove
                                ' The Contains checks let removal and renaming skip columns a
                                ' given table does not have, instead of throwing.
                                If q.Columns.Contains(colName) Then
                                    q.Columns.Remove(colName)
                                End If
                            Next

                            ' === 4. Rinomina colonne
                            For Each pair As KeyValuePair(Of String, String) In columnsToRename
                                If q.Columns.Contains(pair.Key) Then
                                    q.Columns(pair.Key).ColumnName = pair.Value
                                End If
                            Next

                            ' rows is a deferred LINQ query over the table. The Where,
                            ' OrderByDescending, Count and Skip/Take below only compose it, so
                            ' Count() enumerates the filtered, sorted rows once and the paging
                            ' loop enumerates them again.
                            Dim rows As IEnumerable(Of DataRow) = q.AsEnumerable()

                            ' === 5. Ricerca/filtraggio
                            If Not String.IsNullOrWhiteSpace(sortField) AndAlso Not String.IsNullOrWhiteSpace(searchText) Then
                                ' Filtering happens only when both 'field' and 'search' are
                                ' non-blank. It is a case-insensitive substring match on the text
                                ' of that column, so 'abc' matches 'xABCy', and a DBNull cell
                                ' becomes an empty string that never matches. A 'field' that is
                                ' not a column makes r(sortField) throw, which the Catch turns
                                ' into 500.
                                Dim searchLower As String = searchText.ToLower()
                                rows = rows.Where(Function(r)
                                                      Return r(sortField).ToString().ToLower().Contains(searchLower)
                                                  End Function)
                            End If

                            ' === 6. Ordinamento
                            rows = rows.OrderByDescending(Function(r) r.Field(Of DateTime)("DATE"))

                            ' === 7. Totale filtrato
                            Dim totalFiltered As Integer = rows.Count()

                            ' === 8. Paginazione
                            Dim pagedRows = rows.Skip((page - 1) * pageSize).Take(pageSize)

                            ' Rows are always sorted newest first by 'DATE' read as DateTime,
                            ' whatever 'field' says, and the total is counted after filtering but
                            ' before paging. Example: 95 matches with page 3 and pageSize 20 skip
                            ' (3-1)*20 = 40 and take rows 41 to 60, while 'total' stays 95. Page 6
                            ' would skip 100 and return an empty 'data' array.
                            Dim resultData As New List(Of Dictionary(Of String, Object))
                            For Each row As DataRow In pagedRows
                                Dim dict As New Dictionary(Of String, Object)
                                For Each col As DataColumn In q.Columns
                                    ' Each page row becomes a dictionary of every remaining
                                    ' column. DBNull cells become Nothing so they serialise as
                                    ' JSON null and not as an empty object.
                                    dict(col.ColumnName) = If(row.IsNull(col), Nothing, row(col))
                                Next
                                resultData.Add(dict)
                            Next

                            ' The reply shape is {"total":<filtered
                            ' count>,"data":[{column:value,...},...]}; both key names are fixed by
                            ' what the page reads.
                            Dim resultObj As New Dictionary(Of String, Object) From {
            {"total", totalFiltered},  ' Il client si aspetta "total"
            {"data", resultData}       ' e "data" con l'array
        }

                            ' The list is streamed straight into OutputStream through a
                            ' JsonTextWriter instead of going through WriteResponse, so no
                            ' Content-Length is set. Disposing the StreamWriter at the end of the
                            ' Using also closes the response output stream.
                            response.ContentType = "application/json"
                            Using writer As New StreamWriter(response.OutputStream, Encoding.UTF8)
                                Using jsonWriter As New JsonTextWriter(writer)
                                    Dim serializer As JsonSerializer = JsonSerializer.CreateDefault()

                                    serializer.Serialize(jsonWriter, resultObj)
                                    jsonWriter.Flush()
                                End Using
                            End Using

                        Catch ex As Exception
                            response.StatusCode = 500
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                        End Try
                    End If

                Case "/search"
                    ' Search API endpoint
                    HandleSearchEndpoint(request, response)
                    Return

                Case "/editqso"
                    'invio in post di un qso modificato che riemerge dalla maschera editqso.html
                    If request.HttpMethod = "POST" Then

                        ' ========== AUTENTICAZIONE (previeni accesso non autorizzato) ==========
                        If Not IsSessionValid(request) Then
                            response.StatusCode = 302
                            response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                            Return
                        End If

                        ' ========================================================================
                        ' Logica Principale: Legge il JSON inviato dal client (fetch)
                        ' e aggiorna il database.
                        ' ========================================================================

                        Try
                            ' 1. Leggi il corpo JSON della richiesta
                            Dim requestBody As New MemoryStream()
                            request.InputStream.CopyTo(requestBody)
                            Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                            ' 2. Deserializza il JSON in un dizionario
                            Dim qsoData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(jsonString)
                            ' 3. Estrai l'ID e altri campi
                            Dim qsoId As Integer = 0
                            ' The update runs only when the JSON has an 'ID' whose text parses as
                            ' a positive integer. Because the value is read as Object, both 42 and
                            ' "42" pass through ToString(), while 0, -1 or a missing key give 400.
                            ' The whole dictionary, not just the id, is handed to
                            ' ModificaQSOInDatabase.
                            If qsoData.ContainsKey("ID") AndAlso Integer.TryParse(qsoData("ID").ToString(), qsoId) AndAlso qsoId > 0 Then
                                ' Aggiornamento del QSO nel database
                                If ModificaQSOInDatabase(qsoData) Then
                                    Dim resultJson As String = JsonConvert.SerializeObject(New With {.id = qsoId, .status = "updated"})
                                    response.ContentType = "application/json"
                                    WriteResponse(response, resultJson, "application/json")
                                Else
                                    ' A False return is turned into an exception so that the
                                    ' shared Catch answers 500 with the message "Error updating
                                    ' QSO in database.".
                                    Throw New Exception("Error updating QSO in database.")
                                End If

                            Else
                                response.StatusCode = 400
                                WriteResponse(response, "{""error"":""Missing or invalid ID for QSO modification""}", "application/json")
                            End If
                        Catch ex As Exception
                            response.StatusCode = 500
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                        End Try
                    Else
                        response.StatusCode = 405 ' Method Not Allowed per richieste non POST
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If
                Case "/newqso"
                    If request.HttpMethod = "POST" Then
                        ' Here too the session is checked only for POST, and a failure redirects
                        ' to login. The body is any JSON object, kept as Object values and passed
                        ' whole to SalvaQSOInDatabase.
                        If Not IsSessionValid(request) Then
                            response.StatusCode = 302
                            response.AddHeader("Location", "/login.html?returnUrl=" & Uri.EscapeDataString(requestPath))
                            Return
                        End If
                        Try
                            Dim requestBody As New MemoryStream()
                            request.InputStream.CopyTo(requestBody)
                            Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                            Dim qsoData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(jsonString)
                            If SalvaQSOInDatabase(qsoData) Then
                                WriteResponse(response, "OK", "text/plain")
                            Else
                                ' A False save is raised as an exception, so the client receives
                                ' 500 with plain text "Error: Error saving QSO in database.".
                                Throw New Exception("Error saving QSO in database.")
                            End If
                        Catch ex As Exception
                            response.StatusCode = 500
                            WriteResponse(response, "Error: " & ex.Message, "text/plain")
                        End Try
                    Else
                        response.StatusCode = 405
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If
#End Region

#Region "QSL Immagine dei QSO"
                Case "/qsl-images"
                    ' Get all QSL images for a specific QSO
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' The QSO id is used exactly as sent to build file-name patterns. It is
                    ' neither parsed nor checked for emptiness here.
                    Dim qsoId As String = request.QueryString("id")
                    Try
                        'disabilita il caching per l'elenco immagini
                        response.AddHeader("Cache-Control", "no-cache, no-store, must-revalidate")
                        response.AddHeader("Pragma", "no-cache")
                        response.AddHeader("Expires", "0")
                        Dim images As New Dictionary(Of String, String)()
                        ' Crea l'url delle immagini presenti: non è detto che ci siano tutte e 6 le immagini, qualsiasi estensione
                        For i As Integer = 1 To 6
                            Dim searchPattern As String = String.Empty
                            If i = 1 Then
                                searchPattern = $"{qsoId}_F.*"
                            ElseIf i = 2 Then
                                searchPattern = $"{qsoId}_B.*"
                            Else
                                searchPattern = $"{qsoId}_{i}.*"
                            End If
                            Dim files As String() = Directory.GetFiles(BBL.qslImagePath, searchPattern)
                            ' Only slots with a matching file get a key. With just a front image
                            ' and slot 4 the reply is
                            ' {"image1":"/get-qsl-image?qso=123&slot=1","image4":"/get-qsl-image?qso=123&slot=4"}.
                            ' The URL names the slot, not the file, so it survives a change of
                            ' extension.
                            If files.Length > 0 AndAlso File.Exists(files(0)) Then
                                ' Usa sempre il QSO ID originale nell'URL
                                Dim imageUrl As String = $"/get-qsl-image?qso={qsoId}&slot={i}"
                                images($"image{i}") = imageUrl
                            End If
                        Next
                        Dim jsonResult As String = JsonConvert.SerializeObject(images)
                        WriteResponse(response, jsonResult, "application/json")
                    Catch ex As Exception
                        ' Errors here, such as a missing image folder, come back as an 'error'
                        ' object with the default status code.
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                    End Try

                Case "/get-qsl-image"
                    ' Serve QSL image file from filesystem
                    If Not IsSessionValid(request) Then
                        ' A missing session gets a bare 401 with no body, since the caller is an
                        ' image tag and not script.
                        response.StatusCode = 401
                        Return
                    End If
                    Try
                        Dim qsoId As String = request.QueryString("qso")
                        Dim slot As String = request.QueryString("slot")
                        Dim refresh As String = request.QueryString("refresh")

                        If String.IsNullOrEmpty(qsoId) OrElse String.IsNullOrEmpty(slot) Then
                            response.StatusCode = 400
                            WriteResponse(response, "Missing QSO ID or slot", "text/plain")
                            Return
                        End If

                        Dim searchPattern As String = String.Empty
                        ' Integer.Parse raises on a non-numeric slot, which the Catch answers with
                        ' 500. Slots 1 and 2 map to the F and B suffixes and any other number is
                        ' used as it stands.
                        Dim lotto As Integer = Integer.Parse(slot)
                        If lotto = 1 Then
                            searchPattern = $"{qsoId}_F.*"
                        ElseIf lotto = 2 Then
                            searchPattern = $"{qsoId}_B.*"
                        Else
                            searchPattern = $"{qsoId}_{lotto}.*"
                        End If
                        ' Cerca il file che inizia con qsoId e termina con il suffisso dello slot
                        Dim files As String() = Directory.GetFiles(BBL.qslImagePath, searchPattern)
                        ' Only the first matching file is served. Uploads remove other extensions
                        ' for the same slot, so normally there is just one.
                        If files.Length > 0 Then
                            Dim imagePath As String = files(0)
                            If File.Exists(imagePath) Then
                                ' Determina il tipo MIME dall'estensione
                                Dim imageFileInfo As New FileInfo(imagePath)
                                Dim imageBytes() As Byte = File.ReadAllBytes(imagePath)
                                Dim extension As String = Path.GetExtension(imagePath).ToLower()
                                ' The MIME type comes from the extension, and anything not listed,
                                ' for example '.tif', is sent as image/jpeg.
                                Dim mimeType As String = "image/jpeg"
                                Select Case extension
                                    Case ".jpg", ".jpeg" : mimeType = "image/jpeg"
                                    Case ".png" : mimeType = "image/png"
                                    Case ".gif" : mimeType = "image/gif"
                                    Case ".bmp" : mimeType = "image/bmp"
                                    Case ".webp" : mimeType = "image/webp"
                                End Select
                                ' ETag basato su data di modifica e dimensione del file
                                Dim etag As String = $"""{imageFileInfo.LastWriteTime.Ticks}-{imageFileInfo.Length}"""
                                ' Se la richiesta include "refresh", forza il download dal server e non usa la cache
                                Dim clientEtag As String = request.Headers("If-None-Match")
                                ' The ETag is the file's last-write ticks and length inside double
                                ' quotes, for example "638400000000000000-52341", so replacing the
                                ' image changes it. With 'refresh' present the conditional check
                                ' is skipped and the image is always sent with no-cache. Otherwise
                                ' an If-None-Match equal to the tag returns 304 with no body, and
                                ' a full reply may be cached for 3600 seconds, one hour.
                                If Not String.IsNullOrEmpty(refresh) Then
                                    response.AddHeader("Cache-Control", "no-cache, must-revalidate")
                                    response.AddHeader("Pragma", "no-cache")
                                Else
                                    If String.Equals(clientEtag, etag) Then
                                        response.StatusCode = 304
                                        response.AddHeader("ETag", etag)
                                        Return
                                    End If
                                    response.AddHeader("Cache-Control", "public, max-age=3600")
                                End If
                                response.AddHeader("ETag", etag)
                                ' The "R" format gives the RFC 1123 date pattern used by HTTP date
                                ' headers.
                                response.AddHeader("Last-Modified", imageFileInfo.LastWriteTime.ToString("R"))
                                response.ContentType = mimeType
                                ' Unlike the WriteResponse paths, the bytes are written directly
                                ' with an explicit ContentLength64, then the stream is flushed and
                                ' closed.
                                response.ContentLength64 = imageBytes.Length
                                response.OutputStream.Write(imageBytes, 0, imageBytes.Length)
                                response.OutputStream.Flush()
                                response.OutputStream.Close()
                            Else
                                response.StatusCode = 404
                                WriteResponse(response, "Image file not found", "text/plain")
                            End If
                        Else
                            response.StatusCode = 404
                            WriteResponse(response, "Image not found", "text/plain")
                        End If
                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, $"Error serving image: {ex.Message}", "text/plain")
                    End Try

                Case "/qso-details"
                    'get forzato quando editando un QSO clicco per editing
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' Get QSO details including notes
                    Dim qsoId As String = request.QueryString("id")
                    Try
                        If String.IsNullOrEmpty(qsoId) Then
                            response.StatusCode = 400
                            WriteResponse(response, "{""error"":""Missing QSO ID""}", "application/json")
                            Return
                        End If
                        If Not String.IsNullOrEmpty(qsoId) Then
                            Dim qsoIdInt As Integer
                            If Integer.TryParse(qsoId, qsoIdInt) Then
                                Dim q As ClassBBlogger.QSOLOG = BBL.GetDataQSo(qsoIdInt, 0)
                                'scrive il qso in una forma da poter trasmettere il json
                                Dim qsoObj = QsoToDictionary(q)
                                ' Get QSL email note from INI file
                                Try
                                    ' The 'comment' key is set to the saved QSL e-mail body note,
                                    ' the same INI value that '/update-qsl-email-note' writes. A
                                    ' blank or unreadable note becomes an empty string, so the key
                                    ' is always present.
                                    Dim qslNote As String = ModuleGlobal.LeggeFileIniBBLogger("QSLEmail", "BodyNotes")
                                    qsoObj("comment") = If(String.IsNullOrEmpty(qslNote), "", qslNote)
                                Catch ex As Exception
                                    qsoObj("comment") = ""
                                End Try
                                Dim json = JsonConvert.SerializeObject(qsoObj)
                                WriteResponse(response, json, "application/json")
                            Else
                                response.StatusCode = 400
                                WriteResponse(response, "{""error"":""Invalid ID format""}", "application/json")
                            End If
                        End If


                    Catch ex As Exception
                        ' Errors are sent as an 'error' object without changing the status code.
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                    End Try

                Case "/upload-qsl-image"
                    ' Upload QSL image to filesystem
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' Session first, then method: an anonymous request gets 401 whatever its
                    ' method, and a logged-in non-POST request gets 405.
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If

                    Try
                        ' Get multipart boundary
                        Dim boundary As String = ExtractBoundary(request.ContentType)

                        ' Read request body
                        Dim bodyStream As New MemoryStream()
                        ' The whole body is buffered in memory and then split into named parts
                        ' using the boundary taken from Content-Type. 'qsoId' and 'slot' are read
                        ' as text fields, and 'image' is taken as a part that carries FileData and
                        ' FileName.
                        request.InputStream.CopyTo(bodyStream)
                        Dim bodyBytes As Byte() = bodyStream.ToArray()

                        ' Parse multipart data
                        Dim formParts = ParseMultipartData(bodyBytes, boundary)

                        ' Get form fields
                        Dim qsoId As String = GetStringValue(formParts, "qsoId")
                        Dim slot As String = GetStringValue(formParts, "slot")

                        ' Every validation failure in this case is thrown and answered by the
                        ' Catch as success false with the message. The status code stays at its
                        ' default for these.
                        If String.IsNullOrEmpty(qsoId) OrElse String.IsNullOrEmpty(slot) Then
                            Throw New Exception("Missing QSO ID or slot")
                        End If

                        If Not formParts.ContainsKey("image") Then
                            Throw New Exception("No image part found in multipart data")
                        End If

                        ' Dichiarazione esplicita di 'imageData'
                        Dim imageData As MultipartData = formParts("image")
                        Dim imageBytes() As Byte = imageData.FileData
                        Dim originalFileName As String = imageData.FileName

                        If imageBytes Is Nothing OrElse imageBytes.Length = 0 Then
                            Throw New Exception("No image data received")
                        End If

                        ' Estrai estensione dal file originale
                        Dim fileExtension As String = Path.GetExtension(originalFileName)
                        ' A file name without an extension is stored as '.jpg'. The allowed list
                        ' is compared in lower case, but the saved name keeps the original case,
                        ' so 'card.PNG' for slot 1 of QSO 123 becomes '123_F.PNG'.
                        If String.IsNullOrEmpty(fileExtension) Then
                            fileExtension = ".jpg" ' Default fallback
                        End If

                        ' Validates image extension 
                        Dim allowedExtensions As String() = {".jpg", ".jpeg", ".png", ".gif", ".bmp", ".webp"}
                        If Not allowedExtensions.Contains(fileExtension.ToLower()) Then
                            Throw New Exception($"Unsupported image format: {fileExtension}")
                        End If

                        ' Costruisci nome file con estensione corretta
                        Dim lotto As Integer = Integer.Parse(slot)
                        ' The name and search pattern follow the readers' slot mapping. For QSO
                        ' 123, slot 2 and 'scan.png' the file is '123_B.png' and the pattern
                        ' '123_B.*'. The slot is parsed strictly, so a non-integer raises and is
                        ' reported as success false.
                        Dim fileName As String = String.Empty
                        Dim searchPattern As String = String.Empty
                        If lotto = 1 Then
                            fileName = $"{qsoId}_F{fileExtension}"
                            searchPattern = $"{qsoId}_F.*"
                        ElseIf lotto = 2 Then
                            fileName = $"{qsoId}_B{fileExtension}"
                            searchPattern = $"{qsoId}_B.*"
                        Else
                            fileName = $"{qsoId}_{lotto}{fileExtension}"
                            searchPattern = $"{qsoId}_{lotto}.*"
                        End If

                        ' Delete existing image with this slot, qualunque sia la sua estensione
                        Dim existingFiles As String() = Directory.GetFiles(BBL.qslImagePath, searchPattern)
                        ' Every existing file for the slot is removed first, whatever its
                        ' extension. Replacing '123_F.jpg' with a PNG thus leaves one file for the
                        ' readers' files(0) to pick. A single failed delete is ignored and the
                        ' write still goes ahead.
                        For Each existingFile As String In existingFiles
                            Try
                                File.Delete(existingFile)
                            Catch ex As Exception
                                ' Ignore deletion errors
                            End Try
                        Next

                        ' The folder is created when it is missing, so File.WriteAllBytes below
                        ' has a target directory.
                        If Not Directory.Exists(BBL.qslImagePath) Then
                            Directory.CreateDirectory(BBL.qslImagePath)
                        End If

                        Dim newfilePath As String = Path.Combine(BBL.qslImagePath, fileName)
                        File.WriteAllBytes(newfilePath, imageBytes)

                        ' CRITICAL: Verify file was actually written
                        If Not File.Exists(newfilePath) Then
                            ' The file's existence is checked after writing, and its absence is
                            ' reported through the Catch as a failure.
                            Throw New Exception("File was not saved successfully")
                        End If


                        ' URL dell'immagine salvata
                        Dim imageUrl As String = $"/get-qsl-image?qso={qsoId}&slot={slot}"

                        ' The reply repeats the slot text as sent, the stored file name and the
                        ' byte count. Example:
                        ' {"success":true,"url":"/get-qsl-image?qso=123&slot=2","filename":"123_B.png","size":48213}.
                        WriteResponse(response, JsonConvert.SerializeObject(New With {
                        .success = True,
                        .url = imageUrl,
                        .filename = fileName,
                        .size = imageBytes.Length
                        }), "application/json")

                    Catch ex As Exception
                        ' Upload failures keep the default status and report success false with
                        ' the exception message.
                        WriteResponse(response, JsonConvert.SerializeObject(New With {
                        .success = False,
                        .error = ex.Message
                    }), "application/json")
                    End Try

                Case "/delete-qsl-image"
                    ' Delete QSL image from filesystem
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' Deletion expects the DELETE method with a JSON body such as
                    ' {"qsoId":"123","slot":"3"}. slot is parsed with Integer.Parse, so a missing
                    ' or non-numeric value throws.
                    If request.HttpMethod <> "DELETE" Then
                        response.StatusCode = 405
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If

                    Try
                        ' Read delete request
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        Dim deleteRequest = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                        Dim qsoId As String = deleteRequest("qsoId")
                        Dim slot As Integer = Integer.Parse(deleteRequest("slot"))

                        ' Delete existing image with this slot
                        Dim searchPattern As String = String.Empty
                        If slot = 1 Then
                            searchPattern = $"{qsoId}_F.*"
                        ElseIf slot = 2 Then
                            searchPattern = $"{qsoId}_B.*"
                        Else
                            searchPattern = $"{qsoId}_{slot}.*"
                        End If
                        Dim existingFiles As String() = Directory.GetFiles(BBL.qslImagePath, searchPattern)
                        Dim deletedCount As Integer = 0
                        ' deletedCount counts the files actually removed, and no match gives
                        ' success true with deleted 0. Unlike the upload, a failed delete is
                        ' rethrown, so the reply is success false with the error. Files removed
                        ' earlier in the loop stay removed.
                        For Each existingFile As String In existingFiles
                            Try
                                If File.Exists(existingFile) Then
                                    File.Delete(existingFile)
                                    deletedCount += 1
                                End If
                            Catch ex As Exception
                                ' Propaga l'errore di cancellazione
                                Throw
                            End Try
                        Next

                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .deleted = deletedCount}), "application/json")

                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try
                Case "/update-qsl-field"
                    'Post, update qslR qslS eqslS eqslR lotwR lotwS
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' Session first, then POST only; both refusals are JSON so the page script can
                    ' show them.
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If
                    Try
                        ' read JSON body
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        ' The body must contain 'qsoId', 'field' and 'value' keys. A missing key
                        ' throws KeyNotFoundException, which the outer Catch answers with 500.
                        Dim data = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                        Dim qsoIdStr As String = data("qsoId")
                        Dim fieldName As String = data("field")
                        Dim value As String = data("value")
                        ' risposta da inviare
                        Dim resultMsg As String = String.Empty
                        ' descrizione del campo aggiornato
                        Dim resultsFinal As String = String.Empty
                        ' An empty id or field name is rejected with 400 before any value checks.
                        ' An empty value goes on to the failure branch further down.
                        If String.IsNullOrEmpty(qsoIdStr) OrElse String.IsNullOrEmpty(fieldName) Then
                            response.StatusCode = 400
                            WriteResponse(response, "{""error"":""Missing required parameters""}", "application/json")
                            Return
                        End If
                        ' eseguo il salvataggio nella classe BBL
                        Dim success As Boolean = False
                        Dim rawValue As String = value.ToString()
                        Dim qsoId As Integer
                        'verifico valore vuoto e se riesco a passare QSOID a integer, poi guardo nomi campi possibili e cerco di salvare.
                        If Integer.TryParse(qsoIdStr, qsoId) And rawValue <> "-" And Not String.IsNullOrWhiteSpace(rawValue) Then
                            ' The field switch runs only when the id parses and the value is
                            ' neither "-" nor blank; And evaluates all three tests. Field names
                            ' ignore case, so 'QSLs' selects "qsls". Each branch writes through
                            ' BBL, raises the matching Aggiorna event and sets success. success
                            ' therefore records that a known field was matched; the BBL calls
                            ' return nothing that is checked here.
                            Select Case fieldName.ToLower()
                                Case "qsls"
                                    resultsFinal = "QSL Sent"
                                    ' For paper QSLs the status write is followed by UpdateDateQsl
                                    ' with the current date and time. The second argument is True
                                    ' in this sent branch and False in the received branch.
                                    BBL.UpdateQslRSent(qsoId, rawValue)
                                    BBL.UpdateDateQsl(qsoId, True, DateTime.Now, False)
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaQslInviata(qsoId, rawValue)
                                    success = True
                                Case "qslr"
                                    resultsFinal = "QSL Received"
                                    BBL.UpdateQslRx(qsoId, rawValue)
                                    BBL.UpdateDateQsl(qsoId, False, DateTime.Now, False)
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaQslRicevuta(qsoId, rawValue)
                                    success = True
                                Case "eqsls"
                                    resultsFinal = "eQSL Sent"
                                    ' For the electronic confirmations one shared method serves
                                    ' both services. The eQSL value goes in the second argument
                                    ' and the LoTW value in the third, and the other is passed as
                                    ' an empty string.
                                    BBL.UpdateEqslLotwSentChange(qsoId, rawValue, "")
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaeQslInviata(qsoId, rawValue)
                                    success = True
                                Case "eqslr"
                                    resultsFinal = "eQSL Received"
                                    BBL.UpdateEqslLotwRcvdChange(qsoId, rawValue, "")
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaeQslRicevuta(qsoId, rawValue)
                                    success = True
                                Case "lotws"
                                    resultsFinal = "LoTW Sent"
                                    BBL.UpdateEqslLotwSentChange(qsoId, "", rawValue)
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaLotwQslInviata(qsoId, rawValue)
                                    success = True
                                Case "lotwr"
                                    resultsFinal = "LoTW Received"
                                    BBL.UpdateEqslLotwRcvdChange(qsoId, "", rawValue)
                                    ' Raise the event to notify server data has changed
                                    RaiseEvent AggiornaLotwQslRicevuta(qsoId, rawValue)
                                    success = True
                                Case Else
                                    ' An unknown field name answers 400 immediately, but only when
                                    ' the id and value checks passed. With a bad value an unknown
                                    ' field falls through to the 404 replies below.
                                    response.StatusCode = 400
                                    WriteResponse(response, "{""error"":""Invalid field name.""}", "application/json")
                                    Return
                            End Select
                        End If

                        If success Then
                            ' The message echoes the value as sent, for example "Updated QSL Sent
                            ' to 'Y'".
                            Dim res As String = JsonConvert.SerializeObject(New With {.success = True, .message = $"Updated {resultsFinal} to '{value}'"})
                            WriteResponse(response, res, "application/json")
                        Else
                            ' Both failures are 404. An empty value or "-" gives "Invalid QSL
                            ' setting". Anything else, such as a non-numeric id or a
                            ' whitespace-only value like "  ", gives "QSO not found or update
                            ' failed".
                            If rawValue = "" Or rawValue = "-" Then
                                response.StatusCode = 404
                                Dim errJson As String = JsonConvert.SerializeObject(New With {.success = False, .error = "Invalid QSL setting"})
                                WriteResponse(response, errJson, "application/json")
                            Else
                                response.StatusCode = 404
                                Dim errJson As String = JsonConvert.SerializeObject(New With {.success = False, .error = "QSO not found or update failed"})
                                WriteResponse(response, errJson, "application/json")
                            End If
                        End If

                    Catch ex As Exception
                        response.StatusCode = 500
                        Dim errJson As String = JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message})
                        WriteResponse(response, errJson, "application/json")
                    End Try

                Case "/search-email"
                    'Ricerca su QRZ e HamQth: la mail dell'utente così come inserita nel callbook
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405
                        ' Like the other QSL-manager endpoints, this one checks the session first
                        ' and then accepts only POST.
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If
                    Try
                        ' leggi JSON param from body
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        Dim data = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                        Dim callsign As String = data("callsign")
                        Dim source As String = data("source")
                        Dim email As String = String.Empty

                        ' The body needs 'callsign' and 'source'. Only "qrz" and "hamqth", in any
                        ' letter case, trigger a lookup; any other source leaves email empty and
                        ' produces success false with "No email found for <callsign> on <source>".
                        Select Case source.ToLower()
                            Case "qrz"
                                email = CercaEmailSuQrz(callsign)
                            Case "hamqth"
                                email = CercaEmailSuHamQth(callsign)
                        End Select

                        If Not String.IsNullOrEmpty(email) Then
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .email = email, .source = source}), "application/json")
                        Else
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .message = $"No email found for {callsign} on {source}"}), "application/json")
                        End If

                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

                Case "/send-qsl-email"
                    'INVIO DELLA MAIL CON CAMPI RECUPERATI IN BBL
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If
                    Try
                        ' Legge params from JSON
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        Dim data = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                        Dim qsoId As String = data("qsoId")
                        Dim recipientEmail As String = data("recipientEmail")
                        ' 'qsoId' and 'recipientEmail' are required and passed to InviaQsl as
                        ' sent; 'comment' is optional and defaults to an empty string.
                        Dim comment As String = If(data.ContainsKey("comment"), data("comment"), "")
                        ' Invia la QSL via email
                        Dim messageResult As String = InviaQsl(qsoId, recipientEmail, comment)

                        Dim success As Boolean = False
                        ' InviaQsl signals success with an empty or whitespace result; any other
                        ' text is appended to the failure message. Both outcomes, and exceptions
                        ' too, keep status 200 and differ only in 'success'.
                        If String.IsNullOrWhiteSpace(messageResult) Then
                            success = True
                        Else
                            success = False
                        End If
                        ' rimanda una risposta JSON
                        If success Then
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .message = "QSL email sent successfully"}), "application/json")
                        Else
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Failed to send QSL email : " & messageResult}), "application/json")
                        End If

                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

                Case "/update-qsl-email-note"
                    ' Update QSL Email note in INI file
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If
                    Try
                        ' Read JSON parameters from body
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                        Dim data = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                        ' A body without 'note' writes an empty string, which clears the note that
                        ' '/qso-details' later returns as 'comment'.
                        Dim note As String = If(data.ContainsKey("note"), data("note"), "")

                        ' Save note to INI file
                        ScriviFileIniBBlogger("QSLEmail", "BodyNotes", note)

                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .message = "QSL Email note updated"}), "application/json")
                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

#End Region

#Region "Funzioni di utilità e campi da Database usando Classi esistenti"
                ' '/modes' and '/bands' answer without a session check and serialise whatever
                ' ElencoMode and ElencoBande return.
                Case "/modes"
                    'invio dei nomi dei modi
                    Dim json = JsonConvert.SerializeObject(ElencoMode())
                    WriteResponse(response, json, "application/json")


                Case "/bands"
                    'invio dei nomi delle bande
                    Dim json = JsonConvert.SerializeObject(ElencoBande())
                    WriteResponse(response, json, "application/json")


                Case "/propagazioni"
                    'nomi delle propagazioni come stringhe
                    Dim keys As New List(Of String)
                    ' Enum member names are sent with every underscore removed, so a member named
                    ' A_B would be sent as "AB". The list follows the enum's declared order.
                    For Each item As String In [Enum].GetNames(GetType(ClassBBlogger.ViaMode))
                        keys.Add(item.Replace("_", ""))
                    Next

                    WriteResponse(response, JsonConvert.SerializeObject(keys), "application/json")


                Case "/satnames"
                    ' invio nomi satelliti
                    Dim json = JsonConvert.SerializeObject(LoadSat())
                    WriteResponse(response, json, "application/json")


                Case "/satmodes"
                    ' invio modi satelliti
                    Dim keyssat As New List(Of String)
                    For Each item As String In [Enum].GetNames(GetType(ClassBBlogger.satmode))
                        keyssat.Add(item.Replace("_", ""))
                    Next

                    WriteResponse(response, JsonConvert.SerializeObject(keyssat), "application/json")


                Case "/userdefaults"
                    Dim operatorCall As String
                    Dim operatorLocator As String
                    ' Operator settings held in strMyLocator and strMyOperator take priority over
                    ' the current log's own values, and the log's values are used only when those
                    ' are blank. Call and locator are trimmed and uppercased, while the log name
                    ' is only trimmed, so " ab1cd " becomes "AB1CD".
                    If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                        operatorLocator = strMyLocator
                    Else
                        operatorLocator = VistaLogOM.LOCATOR
                    End If
                    If Not String.IsNullOrWhiteSpace(strMyOperator) Then
                        operatorCall = strMyOperator
                    Else
                        operatorCall = VistaLogOM.MYCALL
                    End If
                    Dim json = JsonConvert.SerializeObject(New Dictionary(Of String, String) From {
                {"Operator", operatorCall.Trim.ToUpper},
                {"MyWWL", operatorLocator.Trim.ToUpper},
                {"LogName", VistaLogOM.LOGNAME.Trim}
            })
                    WriteResponse(response, json, "application/json")


                Case "/findonline"
                    'Trova su internet
                    '================================================================================
                    Dim callsign As String = request.QueryString("callsign")

                    Dim dateon As DateTime
                    ' An absent or unparseable 'dateon' falls back to today. The date is used only
                    ' for the DXCC fallback below.
                    If Not DateTime.TryParse(request.QueryString("dateon"), dateon) Then
                        dateon = DateTime.Today
                    End If

                    ' A blank callsign gets an empty JSON object "{}" and no lookup is made.
                    If String.IsNullOrWhiteSpace(callsign) Then
                        WriteResponse(response, "{}", "application/json")
                        Return
                    End If

                    Dim OM As New ClassBBlogger.OM()
                    OM.CALLSIGN = callsign

                    ' The callbook lookup fills the object whose CALLSIGN was just set, with the
                    ' UsaQRZ and UsaHamQth flags passed along. The fields read afterwards depend
                    ' on what it found.
                    ClassCallbook.GetAllInformationFromCallbook(OM, 0, UsaQRZ, UsaHamQth, False, False)

                    'Fa un tentativo sui dati DXCC anche se è più lenta, se non lo trova è UNKNOWN.
                    If OM.LOCATOR = "" Then
                        ' The DXCC fallback runs only when the lookup left LOCATOR empty, and it
                        ' is used only when exactly one DXCC entry matches. With zero or several
                        ' candidates the locator stays empty.
                        Dim dxccInfo As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(callsign, dateon)
                        If dxccInfo.Count = 1 Then
                            OM.LOCATOR = dxccInfo.Item(0).LOCATOR
                        End If
                    End If
                    ' The reply always has the three keys name, qth and wwl, taken from NAMEOM,
                    ' ADDRESS and LOCATOR; values the lookup did not fill serialise as they stand.
                    Dim json = JsonConvert.SerializeObject(New Dictionary(Of String, String) From {
                {"name", OM.NAMEOM},
                {"qth", OM.ADDRESS},
                {"wwl", OM.LOCATOR}
            })
                    WriteResponse(response, json, "application/json")

#End Region

                Case "/refreshdata"
                    ' Aggiorna dati in griglia web
                    Dim qlist As DataGridView = MyLogger.GridLog

                    ' This is the same grid round-trip as '/log.html', but without a session check
                    ' and without a surrounding Try, so an exception here leaves HandleRequest.
                    Dim dt As DataTable = qlist.DataSource
                    AggiornaGrigliaWeb(dt)
                    qlist.DataSource = dt
                    WriteResponse(response, "OK", "text/plain")

#Region "Funzioni di invio di QSL e Lettura e scrittura dati modificabili nel form Stampa QSL"
                Case "/send-qsl"
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    'post
                    If request.HttpMethod = "POST" Then
                        Try
                            Dim requestBody As New MemoryStream()
                            request.InputStream.CopyTo(requestBody)
                            Dim jsonString As String = Encoding.UTF8.GetString(requestBody.ToArray())
                            Dim data As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(jsonString)

                            Dim qsoId As Integer = 0
                            Dim recipient As String = Nothing

                            ' Both keys are optional at first. A missing or non-numeric 'id'
                            ' leaves qsoId at 0, and a missing 'email' leaves recipient Nothing;
                            ' either gives 400. The e-mail is trimmed before use.
                            If data.ContainsKey("id") Then
                                Integer.TryParse(data("id"), qsoId)
                            End If

                            If data.ContainsKey("email") Then
                                recipient = data("email").Trim()
                            End If

                            If qsoId <= 0 OrElse String.IsNullOrEmpty(recipient) Then
                                response.StatusCode = 400
                                WriteResponse(response, "{""error"":""Missing or invalid QSO or email""}", "application/json")
                                Return
                            End If

                            ' Invio della QSL
                            Dim resultMessage As String = InviaQsl(qsoId, recipient, "")

                            ' An empty result from InviaQsl means success and returns 200. Any
                            ' text is sent as 'error' with status 400, unlike '/send-qsl-email',
                            ' which reports failure with status 200 and success false.
                            If String.IsNullOrWhiteSpace(resultMessage) Then
                                response.StatusCode = 200
                                Dim qslResponse As Object = New With {
                                .message = "QSL request sent successfully."
                            }
                                Dim json = JsonConvert.SerializeObject(qslResponse)
                                WriteResponse(response, json, "application/json")
                            Else
                                response.StatusCode = 400
                                Dim errorResponse As Object = New With {
                                .error = resultMessage
                            }
                                Dim json = JsonConvert.SerializeObject(errorResponse)
                                WriteResponse(response, json, "application/json")
                            End If

                        Catch ex As Exception
                            response.StatusCode = 500
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                        End Try
                    Else
                        response.StatusCode = 405
                        WriteResponse(response, "Method not allowed", "text/plain")
                    End If
                Case "/check-qsl-email-flag"
                    Try
                        Dim emailEnabled As Boolean = False
                        Dim flag As String = LeggeFileIniBBLogger("WebServer", "QslEmail")
                        ' Only the exact INI value "1" turns the flag on; anything else, including
                        ' a missing entry, gives emailEnabled false. No session is needed.
                        If flag = "1" Then
                            emailEnabled = True
                        Else
                            emailEnabled = False
                        End If

                        Dim json As String = JsonConvert.SerializeObject(New With {
                        .emailEnabled = emailEnabled
                    })
                        response.ContentType = "application/json"

                        WriteResponse(response, json, "application/json")

                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.error = ex.Message}), "application/json")
                    End Try
                Case "/get-eqsl-message"
                    'Legge dal file di configurazione il messaggio che verrà inviato a eQSL
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If

                    Try
                        ' Get eQSL message from INI file
                        Dim eqslMessage As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "EqslMessage")

                        ' Se vuoto, usa default
                        If String.IsNullOrWhiteSpace(eqslMessage) Then
                            ' This is the same default text that '/cfm-to-eqsl' uses for a blank
                            ' message, so the page shows what will actually be sent.
                            eqslMessage = "73 and thanks for the QSO!"
                        End If

                        Dim result As String = JsonConvert.SerializeObject(New With {.success = True, .message = eqslMessage})
                        WriteResponse(response, result, "application/json")

                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try

#End Region

#Region "conferma QSO e lista dei Log"

                Case "/cfm-to-eqsl"
                    'Conferma di un qso su eqsl.cc
                    ' ===========================================================================
                    ' CONFERMA QSO SU eQSL.cc
                    ' ===========================================================================
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If
                    ' Session first, then POST only, both answered with JSON errors.
                    If request.HttpMethod <> "POST" Then
                        response.StatusCode = 405 ' Method Not Allowed
                        WriteResponse(response, "{""error"":""Method not allowed""}", "application/json")
                        Return
                    End If

                    Try
                        ' Leggi il body della richiesta
                        Dim requestBody As New MemoryStream()
                        request.InputStream.CopyTo(requestBody)
                        Dim bodyText As String = Encoding.UTF8.GetString(requestBody.ToArray())

                        ' Parse JSON
                        Dim cfmRequest = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(bodyText)

                        ' Missing keys become empty strings. An empty or non-integer qsoId is
                        ' rejected with 400, while an empty message is replaced with the default.
                        Dim qsoId As String = If(cfmRequest.ContainsKey("qsoId"), cfmRequest("qsoId"), "")
                        Dim message As String = If(cfmRequest.ContainsKey("message"), cfmRequest("message"), "")

                        ' Valida qsoId
                        If String.IsNullOrEmpty(qsoId) Then
                            response.StatusCode = 400
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Missing QSO ID"}), "application/json")
                            Return
                        End If

                        Dim qsoIdInt As Integer
                        If Not Integer.TryParse(qsoId, qsoIdInt) Then
                            response.StatusCode = 400
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Invalid QSO ID format"}), "application/json")
                            Return
                        End If

                        ' Se il messaggio è vuoto, usa il messaggio predefinito
                        If String.IsNullOrWhiteSpace(message) Then
                            message = "73 and thanks for the QSO!"
                        End If

                        ' ========== CONFERMA VERSO eQSL.cc ==========
                        Dim resultvalue As String = ConfirmQsoToEqsl(qsoIdInt, message)

                        ' risposta vuota = OK secondo la logica del codice chiamato
                        If String.IsNullOrWhiteSpace(resultvalue) Then
                            ' Success
                            BBL.UpdateEqslLotwSentChange(qsoIdInt, "Y", "")
                            ' An empty result from ConfirmQsoToEqsl means success. The QSO is then
                            ' marked eQSL sent "Y" locally and AggiornaeQslInviata is raised. An
                            ' error text is returned as success false with status 200 and nothing
                            ' is changed locally.
                            RaiseEvent AggiornaeQslInviata(qsoIdInt, "Y")
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .message = "QSO successfully confirmed to eQSL", .qsoId = qsoIdInt, .commentsUsed = message}), "application/json")
                        Else
                            ' Errore dal server eQSL.cc
                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "eQSL confirmation error: " & resultvalue, .qsoId = qsoIdInt}), "application/json")
                        End If

                    Catch ex As Exception
                        response.StatusCode = 500
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = "Internal server error: " & ex.Message}), "application/json")
                    End Try


                Case "/list-logs"
                    ' elenco dei log presenti 
                    ' Ottieni i logs disponibili
                    '=========================================================
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 401
                        WriteResponse(response, "{""error"":""Unauthorized""}", "application/json")
                        Return
                    End If

                    Try
                        ' Only the Hashtable's values, the log names, are sent. Hashtable
                        ' enumeration order is not defined, so the client must not rely on the
                        ' order of the list.
                        Dim Logs As Hashtable = BBL.GetAllLogName

                        Dim result As New List(Of String) ' lista dei nomi dei log da scrivere in Json

                        ' An empty table is reported as success false with "No Log available"
                        ' instead of an empty list.
                        If Logs.Count = 0 Then
                            Dim errJson As String = JsonConvert.SerializeObject(New With {.success = False, .error = "No Log available"})
                            WriteResponse(response, errJson, "application/json")
                        Else
                            ' c'é almeno un log
                            For Each entry As Object In Logs
                                Dim de As DictionaryEntry = CType(entry, DictionaryEntry)
                                ' de.Value is an Object and is converted to String as it is added
                                ' to the list.
                                result.Add(de.Value)
                            Next

                            WriteResponse(response, JsonConvert.SerializeObject(New With {.success = True, .result = result}), "application/json")

                        End If
                    Catch ex As Exception
                        WriteResponse(response, JsonConvert.SerializeObject(New With {.success = False, .error = ex.Message}), "application/json")
                    End Try
#End Region

                Case Else
                    'nessuna delle richieste precedenti, controlla se loggato ed invia al login o torna Not Found
                    If Not IsSessionValid(request) Then
                        response.StatusCode = 302
                        response.AddHeader("Location", "/login.html")
                        Return
                    End If
                    response.StatusCode = 404
                    WriteResponse(response, "Resource Not found", "text/plain")
            End Select

        Finally
            ' This runs on every exit from the handler, including Returns from inside the Select
            ' and exceptions no Catch handled, so activeOperations matches the number of requests
            ' still in progress.
            SyncLock connLock
                activeOperations -= 1
            End SyncLock
        End Try
    End Sub
#End Region

End Class
