' Runs an HTTP listener on a background thread and connects it to the logger through events. Start
' stores the port and credentials, launches the listener thread and waits up to five seconds for
' it to signal startup through _startUpEvent; on success it subscribes the logger's refresh
' handlers via GeneraEventi, otherwise it shows the error or the timeout. The listener loop
' handles one request at a time through HandleRequest and closes each response stream in a Finally
' block. Stop undoes this: it clears the active flag, removes the handlers, cancels pending import
' tokens, stops the listener and joins the thread. Shared state includes the import token and
' progress dictionaries, each guarded by its own lock, and logLoadedEvent, which signals that the
' log is ready.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Reflection
Imports System.Web

Partial Public Class ServerWebHttp

    ''' <summary>
    ''' Each Start creates a new instance; the listener thread sets it on success and on failure,
    ''' and Start disposes and clears it once it has been signaled.
    ''' </summary>
    Private _startUpEvent As ManualResetEvent ' Evento per sincronizzazione con il thread del listener
    ''' <summary>
    ''' Written by the listener thread before it sets _startUpEvent; Start treats any non-empty
    ''' message as a failed startup.
    ''' </summary>
    Private _startUpError As String = String.Empty
    Private logDTable As DataTable = Nothing ' Dichiarazione della variabile a livello di modulo
    Private challengeDictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)()
    Private validSessions As HashSet(Of String) = New HashSet(Of String)
    ''' <summary>
    ''' Raised elsewhere in the class; GeneraEventi links each of these events to a MyLogger refresh
    ''' method.
    ''' </summary>
    Public Event RefreshLogAfterQslSend As RefreshLogAfterQslSendEventHandler
    Public Event Deleterecord As DeleterecordEventHandler
    Public Event Aggiornarecord As AggiornarecordEventHandler
    Public Event AggiornaQslRicevuta As AggiornaQslRicevutaEventHandler
    Public Event AggiornaQslInviata As AggiornaQslInviataEventHandler
    Public Event AggiornaeQslRicevuta As AggiornaeQslRicevutaEventHandler
    Public Event AggiornaeQslInviata As AggiornaeQslInviataEventHandler
    Public Event AggiornaLotwQslRicevuta As AggiornaLotwQslRicevutaEventHandler
    Public Event AggiornaLotwQslInviata As AggiornaLotwQslInviataEventHandler

    ''' <summary>
    ''' Notifica che il log è stato caricato/pronto
    ''' </summary>
    Public Shared Sub NotifyLogLoaded()
        ' A manual-reset event stays signaled for every waiter until ResetLogLoadedEvent is
        ' called.
        logLoadedEvent.Set()
    End Sub

    ''' <summary>
    ''' Resetta il segnale per un nuovo caricamento
    ''' </summary>
    Public Shared Sub ResetLogLoadedEvent()
        ' Waiters block again until the next NotifyLogLoaded.
        logLoadedEvent.Reset()
    End Sub

    ''' <summary>
    ''' Handler per l'evento LogStarted da UCLogger
    ''' Viene chiamato quando UCLogger ha completato l'inizializzazione e ha caricato i dati
    ''' </summary>
    Public Shared Sub OnLogStarted(sender As Object, e As System.EventArgs)
        ' Il WebServer viene notificato che il log è pronto
        NotifyLogLoaded()
    End Sub


    Private listener As HttpListener
    Private listenerThread As Thread
    Private listenerAttivo As Boolean
    Private Porta As Integer
    Private AuthUser As String
    Private AuthPassword As String
    Public fbase As FormBase = Nothing
    Private ffast As FormQSOFast = Nothing

    ''' <summary>
    ''' Win32 SetWindowPos flags, combined bitwise: 1 Or 2 Or 16 = 19 keeps the window's size and
    ''' position and does not activate it.
    ''' </summary>
    Const SWP_NOSIZE As UInt32 = 1
    Const SWP_NOMOVE As UInt32 = 2
    Const SWP_NOACTIVATE As UInt32 = 16

    ''' <summary>
    ''' Posts the message to the window's queue and returns without waiting for it to be processed.
    ''' </summary>
    Public Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr,
                                     ByVal X As Integer, ByVal Y As Integer,
                                     ByVal cx As Integer, ByVal cy As Integer,
                                     ByVal uFlags As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' Only stores the configuration; no listener exists until Start is called.
    ''' </summary>
    Sub New(Optional ByVal porta As Integer = 7381, Optional ByVal user As String = "demo", Optional ByVal password As String = "password")
        Me.Porta = porta
        Me.AuthUser = user
        Me.AuthPassword = password


    End Sub

    ' --- Gestione Import in Corso ---
    Private Shared activeImportTokens As New Dictionary(Of String, CancellationTokenSource)()
    ''' <summary>
    ''' Stop holds this lock while it cancels and clears every token in activeImportTokens.
    ''' </summary>
    Private Shared ReadOnly importLock As New Object() ' Lock per proteggere il dizionario

    ' --- Dictionary per tracciare progressi import asincroni ---
    Private Shared importProgressData As New Dictionary(Of String, ImportProgressInfo)()
    Private Shared ReadOnly progressLock As New Object() ' Lock per proteggere il dizionario progressi

    ' Evento di segnale: il log è stato caricato e i DataGridView sono pronti
    ' ManualResetEvent: si mette a true una volta caricato, rimane true fino a reset esplicito
    Private Shared logLoadedEvent As New Threading.ManualResetEvent(False)  ' false = segnale non attivo

    Private Shared activeOperations As Integer = 0
    Private Shared ReadOnly connLock As New Object()
    ''' <summary>
    ''' In SetWindowPos, an hWndInsertAfter of 1 places the window at the bottom of the Z order.
    ''' </summary>
    Private Shared ReadOnly HWND_BOTTOM As System.IntPtr = New System.IntPtr(1)


    ''' <summary>
    ''' Returns True only when the thread signals within 5000 ms and has recorded no error; the
    ''' parameters overwrite the values set by the constructor.
    ''' </summary>
    Public Function Start(Optional ByVal porta As Integer = 7381, Optional ByVal user As String = "demo", Optional ByVal password As String = "password") As Boolean
        Me.Porta = porta
        Me.AuthUser = user
        Me.AuthPassword = password
        _startUpEvent = New ManualResetEvent(False) ' Crea l'evento
        _startUpError = String.Empty ' Resetta l'error
        Dim avviato As Boolean

        ' Must be True before the thread starts, because the loop condition tests it.
        listenerAttivo = True
        listenerThread = New Thread(AddressOf StartHttpListener)
        ' A background thread does not keep the process alive when the application exits.
        listenerThread.IsBackground = True
        listenerThread.Start() ' Avvia il thread

        ' WaitOne returns False on timeout, and the event is then left undisposed.
        avviato = _startUpEvent.WaitOne(5000)
        If avviato Then
            ' Pulisci l'evento: il thread lo ha già segnalato
            _startUpEvent.Dispose()
            _startUpEvent = Nothing
        End If
        If avviato AndAlso String.IsNullOrEmpty(_startUpError) Then
            ' Handlers are added only after a successful start, and Stop removes them, so repeated
            ' Start/Stop cycles do not stack subscriptions.
            GeneraEventi()
            UCLogger.SettabWebAttivo(True)
            Return True
        Else
            ' Clearing the flag lets the loop exit if the thread finishes starting after the
            ' timeout.
            listenerAttivo = False
            UCLogger.SettabWebAttivo(False)

            If Not String.IsNullOrEmpty(_startUpError) Then
                MostraNotifica("Error StartHttpListener : " & _startUpError & vbCrLf & vbCrLf & " Web Server not active", 5)
            Else
                MostraNotifica("Web server startup timeout." & vbCrLf & vbCrLf & " Web Server not active", 5)
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stop removes these handlers through RimuoviEventi, so each successful Start adds a single
    ''' subscription to every event.
    ''' </summary>
    Sub GeneraEventi()
        AddHandler Deleterecord, AddressOf ModuleGlobal.MyLogger.deleteRecordContestual

        ' Unlike the other lines, this one subscribes the server to an event raised by the logger.
        AddHandler ModuleGlobal.MyLogger.AggiornaGrigliaWeb, AddressOf AggiornaGrigliaWeb

        ' ===== ENHANCED SYNCHRONIZATION HANDLERS =====

        ' Handler per Rest Record
        AddHandler Aggiornarecord, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChange

        ' Handler per QSL Cartacee
        AddHandler RefreshLogAfterQslSend, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterQslViaEmail
        AddHandler AggiornaQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeQslRx
        AddHandler AggiornaQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeQslTx

        ' Handler per eQSL
        AddHandler AggiornaeQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeEQslRx
        AddHandler AggiornaeQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeEQslTx

        ' Handler per LOTW
        AddHandler AggiornaLotwQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeLotwQslRx
        AddHandler AggiornaLotwQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeLotwQslTx
    End Sub

    ''' <summary>
    ''' Mirrors GeneraEventi line by line; removing a handler that was never added does nothing.
    ''' </summary>
    Private Sub RimuoviEventi()
        RemoveHandler Deleterecord, AddressOf ModuleGlobal.MyLogger.deleteRecordContestual
        RemoveHandler ModuleGlobal.MyLogger.AggiornaGrigliaWeb, AddressOf AggiornaGrigliaWeb
        RemoveHandler Aggiornarecord, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChange
        RemoveHandler RefreshLogAfterQslSend, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterQslViaEmail
        RemoveHandler AggiornaQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeQslRx
        RemoveHandler AggiornaQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeQslTx
        RemoveHandler AggiornaeQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeEQslRx
        RemoveHandler AggiornaeQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeEQslTx
        RemoveHandler AggiornaLotwQslRicevuta, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeLotwQslRx
        RemoveHandler AggiornaLotwQslInviata, AddressOf ModuleGlobal.MyLogger.RefreshLogAfterChangeLotwQslTx
    End Sub



    Public Sub [Stop]()
        ' Cleared first so the listener loop does not go back into GetContext.
        listenerAttivo = False
        UCLogger.SettabWebAttivo(False)
        ' The guard is needed because these handler references require the MyLogger instance.
        If ModuleGlobal.MyLogger IsNot Nothing Then RimuoviEventi()


        ' --- Cancella tutti i token di import quando si stoppa il server ---
        SyncLock importLock
            ' Iterates a ToList snapshot; errors on one token are swallowed so the remaining
            ' tokens are still cancelled before the dictionary is emptied.
            For Each kvp In activeImportTokens.ToList()
                Try
                    kvp.Value.Cancel()
                    kvp.Value.Dispose()
                Catch
                    ' Ignora errori durante la cancellazione
                End Try
            Next
            activeImportTokens.Clear()


        End SyncLock


        ' Stopping the listener makes a blocked GetContext throw HttpListenerException, which ends
        ' the loop.
        If listener IsNot Nothing AndAlso listener.IsListening Then
            listener.Stop()
        End If

        ' Waits at most 2000 ms, so Stop can return while the thread is still finishing a request.
        listenerThread?.Join(2000)
    End Sub

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return (listener IsNot Nothing AndAlso listener.IsListening)
        End Get
    End Property

    Private Sub StartHttpListener()
        Try
            listener = New HttpListener()
            ' The "+" wildcard binds every host name on the port; without the rights to do so,
            ' Start throws and the message reaches _startUpError.
            listener.Prefixes.Add($"http://+:{Porta}/")
            listener.Start()
            ' Signaled only after listener.Start has succeeded, so Start can rely on a listening
            ' socket.
            _startUpEvent.Set()  ' Segnala il successo - EVENTO!

            While listenerAttivo AndAlso listener.IsListening
                Dim context As HttpListenerContext = Nothing
                Try
                    ' Blocks until a request arrives; requests are processed one after another on
                    ' this thread.
                    context = listener.GetContext()
                    HandleRequest(context)
                Catch ex As HttpListenerException
                    ' Raised when the listener is stopped or closed; ends the loop.
                    Exit While
                Catch ex As Exception
                    ' Any other failure in HandleRequest is shown to the user, and the loop
                    ' continues with the next request.
                    MostraNotifica("Error HandleRequest: " & ex.Message, 5)
                Finally
                    ' Closing the output stream ends the response, including when HandleRequest
                    ' failed.
                    context?.Response.OutputStream.Close()
                End Try
            End While

        Catch ex As Exception
            ' The inner Catch blocks handle request errors, so this path covers failures of
            ' Prefixes.Add and listener.Start.
            _startUpError = ex.Message
            ' The event is Nothing if Start has already disposed it.
            If _startUpEvent IsNot Nothing Then
                _startUpEvent.Set()
            End If
        Finally
            listener?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when no manifest resource has that exact name; otherwise returns the whole
    ''' resource as a byte array.
    ''' </summary>
    Public Function LeggiRisorsaEmbeddedBytes(ByVal resourceName As String) As Byte()
        Dim execAssembly As Assembly = Reflection.Assembly.GetExecutingAssembly()

        Using stream As Stream = execAssembly.GetManifestResourceStream(resourceName)
            If stream Is Nothing Then
                Return Nothing
            End If

            ' Copying into a MemoryStream gives the full content even when the resource stream
            ' cannot report its length.
            Using memoryStream As New MemoryStream()
                stream.CopyTo(memoryStream)
                Return memoryStream.ToArray()
            End Using
        End Using
    End Function

End Class
