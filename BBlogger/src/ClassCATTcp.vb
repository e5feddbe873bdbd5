Imports System.Net.Sockets
Imports System.Timers
Imports System.Threading

''' <summary>
''' TCP client for a transceiver-control server. Frames carry length-prefixed tags such as
''' "&lt;command:10&gt;CmdGetFreq&lt;parameters:0&gt;", where each number is the character count of
''' what follows the tag. All events except those raised inside Connect fire on the receive thread
''' or a timer thread, so Windows Forms handlers must marshal to the UI thread themselves.
''' </summary>
Public Class ClassCATTcp
    Private client As TcpClient
    Private stream As NetworkStream
    Private isClientConnected As Boolean = False
    Private receiveThread As Thread
    Private cancellationTokenSource As New CancellationTokenSource()
    Private cancellationToken As CancellationToken = cancellationTokenSource.Token
    Private sendCommandTimer As New Timers.Timer(1000) ' Timer per l'invio dei comandi ogni 1000 ms
    Public cacheFrequenza As String = ""
    Public cacheModo As String = ""

    Public Event StatusChanged(status As String)
    Public Event MessageReceived(message As String)
    Public Event FrequenzaRicevuta(ByVal freq As Double)
    Public Event ModoRicevuto(ByVal modo As String)

    Public Sub New()
        ' Impostazione dell'evento Elapsed
        AddHandler sendCommandTimer.Elapsed, AddressOf SendCommandTimerElapsed
    End Sub
    Public Sub Disconnect()
        If isClientConnected Then
            If client IsNot Nothing Then
                ' Cancel comes before closing the stream so the receive loop sees the token as
                ' cancelled.
                cancellationTokenSource.Cancel()
                sendCommandTimer.Stop()
                If stream IsNot Nothing Then
                    stream.Close()
                    stream = Nothing
                End If
                client.Close()
                client = Nothing
            End If
            isClientConnected = False
            RaiseEvent StatusChanged("1 - Disconnected")
        End If
    End Sub

    Public Sub Send(message As String)
        Try
            If Not isClientConnected Then Exit Sub
            Dim messageBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(message)
            stream.Write(messageBytes, 0, messageBytes.Length)
        Catch ex As Exception
            RaiseEvent StatusChanged("3 - Send failed: " & ex.Message)
            Disconnect()
        End Try
    End Sub

    Private Sub ReceiveFromServer(ByVal token As CancellationToken)
        Try
            ' VB array bounds are inclusive, so this buffer holds 1025 bytes. Parsing works on one
            ' Read at a time, so a frame split across two reads yields an empty value.
            Dim bytes As Byte() = New Byte(1024) {}
            While isClientConnected AndAlso Not token.IsCancellationRequested
                ' Polling DataAvailable with a 10 ms sleep keeps the loop checking the token; a
                ' blocking Read would not notice cancellation. A socket that polls readable with
                ' no data was closed by the server: its Read returns 0 and ends the loop.
                If stream.DataAvailable OrElse client.Client.Poll(0, SelectMode.SelectRead) Then
                    Dim bytesRead As Integer = stream.Read(bytes, 0, bytes.Length)
                    If bytesRead = 0 Then Exit While
                    If bytesRead > 0 Then
                        Dim receivedData As String = System.Text.Encoding.ASCII.GetString(bytes, 0, bytesRead)
                        RaiseEvent MessageReceived(receivedData)
                        ' A single read may hold both a frequency and a mode reply, so both tags
                        ' are checked. Start here runs whatever the refresh setting is, so any
                        ' reply starts polling at the timer's current interval.
                        If receivedData.Contains("<CmdFreq:") Then
                            sendCommandTimer.Stop()
                            InviaFrequenza(receivedData)
                            sendCommandTimer.Start()
                        End If
                        If receivedData.Contains("<CmdMode:") Then
                            sendCommandTimer.Stop()
                            InviaModo(receivedData)
                            sendCommandTimer.Start()
                        End If
                    End If
                Else
                    Thread.Sleep(10)
                End If
            End While
            If isClientConnected Then
                Disconnect()
                RaiseEvent StatusChanged("1 - Disconnected by server.")

            End If
        Catch ex As Exception
            If isClientConnected Then
                RaiseEvent StatusChanged("2 - Receive failed: " & ex.Message)
                Disconnect()
            End If
        End Try
    End Sub

    Private Sub InviaModo(ByVal msg As String)
        Dim modo As String = ExtractStringFromModeCommand(msg)
        ' The cache is updated even when the value is empty, so an unchanged or repeatedly missing
        ' value raises nothing. Connect clears the caches so the first reply is always reported.
        If modo <> cacheModo Then
            cacheModo = modo
            If modo <> "" Then
                RaiseEvent ModoRicevuto(modo)
            Else
                RaiseEvent StatusChanged("7 - Modo non trovato.")
            End If
        End If
    End Sub

    Private Sub InviaFrequenza(ByVal msg As String)
        Dim freqString As String = ExtractNumberFromCommandString(msg)
        If freqString <> cacheFrequenza Then
            cacheFrequenza = freqString
            If freqString <> "" Then
                Dim cleanStr As String
                ' Example: "14,074.000" becomes "14074000" and is used as is, while "14074" has no
                ' dot and becomes 14074000 after the multiply. Text above 2,147,483,647 once
                ' cleaned fails Integer.TryParse and is reported as 0.
                cleanStr = freqString.Replace(",", "")
                Dim freq As Long
                If cleanStr.Contains(".") Then
                    cleanStr = cleanStr.Replace(".", "")
                    If Not Integer.TryParse(cleanStr, freq) Then freq = 0
                Else
                    If Not Integer.TryParse(cleanStr, freq) Then
                        freq = 0
                    Else
                        freq *= 1000
                    End If
                End If
                RaiseEvent FrequenzaRicevuta(freq)
            Else
                RaiseEvent StatusChanged("6 - Frequenza non trovata.")
            End If
        End If
    End Sub

    Public ReadOnly Property IsClientConnectedNow As Boolean
        Get
            Return isClientConnected
        End Get
    End Property

    Private Sub SendCommandTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        If Not IsClientConnectedNow Then
            ' Interrompi il timer se il client non è più connesso
            sendCommandTimer.Stop()
            Return
        End If

        ' Invia i comandi
        Send("<command:10>CmdGetFreq<parameters:0>")
        ' Keeps 50 ms between the two requests. Elapsed runs on a thread-pool thread, so the sleep
        ' blocks only that thread.
        Thread.Sleep(50)
        Send("<command:11>CmdSendMode<parameters:0>")
        Thread.Sleep(50)
    End Sub

    Function ExtractStringFromModeCommand(ByVal inputString As String) As String
        Dim resultString As String = ""

        ' Trova l'indice della sottostringa "<CmdMode:"
        Dim startIndex As Integer = inputString.IndexOf("<CmdMode:")
        If startIndex = -1 Then  ' Se la sottostringa non viene trovata, restituisci una stringa vuota
            Return resultString
        End If
        ' startIndex - 9 is again the position of "<". The check on the colon below relies on
        ' this.
        startIndex += 9  ' Avanza l'indice per superare la sottostringa "<CmdMode:"

        ' Trova l'indice della parentesi di chiusura di "CmdMode:"
        Dim closingTagIndex As Integer = inputString.IndexOf(">"c, startIndex)
        If closingTagIndex = -1 Then  ' Se la parentesi di chiusura non viene trovata, restituisci una stringa vuota
            Return resultString
        End If

        ' Trova l'ultimo ":" prima della parentesi di chiusura
        Dim lastColonIndex As Integer = inputString.LastIndexOf(":"c, closingTagIndex)
        If lastColonIndex = -1 Or lastColonIndex < (startIndex - 9) Then  ' Se non c'è un ":" o è prima della sottostringa "CmdMode:", restituisci una stringa vuota
            Return resultString
        End If

        ' Estrai il numero tra l'ultimo ":" e la parentesi di chiusura
        Dim numberString As String = inputString.Substring(lastColonIndex + 1, closingTagIndex - lastColonIndex - 1)

        ' Converti il numero in intero
        Dim number As Integer
        If Not Integer.TryParse(numberString, number) Then  ' Se la conversione fallisce, restituisci una stringa vuota
            Return resultString
        End If

        ' Estrai la sottostringa alla distanza "number" dopo la parentesi di chiusura
        If number > 0 AndAlso closingTagIndex + 1 + number <= inputString.Length Then
            resultString = inputString.Substring(closingTagIndex + 1, number)
        ElseIf number = 0 Then
            resultString = ""
        Else
            resultString = ""
        End If

        Return resultString
    End Function

    Function ExtractNumberFromCommandString(ByVal inputString As String) As String
        Dim resultString As String = ""

        ' Trova l'indice della sottostringa "<CmdFreq:"
        Dim startIndex As Integer = inputString.IndexOf("<CmdFreq:")
        If startIndex = -1 Then  ' Se la sottostringa non viene trovata, restituisci una stringa vuota
            Return resultString
        End If
        startIndex += 9  ' Avanza l'indice per superare la sottostringa "<CmdFreq:"

        ' Trova l'indice della parentesi di chiusura dopo "CmdFreq:"
        Dim closingTagIndex As Integer = inputString.IndexOf(">"c, startIndex)
        If closingTagIndex = -1 Then  ' Se la parentesi di chiusura non viene trovata, restituisci una stringa vuota
            Return resultString
        End If

        ' Trova l'ultimo ":" prima della parentesi di chiusura
        Dim lastColonIndex As Integer = inputString.LastIndexOf(":"c, closingTagIndex)
        If lastColonIndex = -1 Then  ' Se non c'è un ":" prima, restituisci una stringa vuota
            Return resultString
        End If

        ' Estrai il numero tra l'ultimo ":" e la parentesi di chiusura
        Dim numberString As String = inputString.Substring(lastColonIndex + 1, closingTagIndex - lastColonIndex - 1)

        ' Converti il numero in intero
        Dim number As Integer
        If Not Integer.TryParse(numberString, number) Then  ' Se la conversione fallisce, restituisci una stringa vuota
            Return resultString
        End If

        ' Estrai la sottostringa alla distanza "number" dopo la parentesi di chiusura
        If closingTagIndex + 1 + number <= inputString.Length Then
            resultString = inputString.Substring(closingTagIndex + 1, number)
        End If

        Return resultString
    End Function

    Public Sub SendFrequenzaModo(fr As Double, modo As String)
        If fr < 1 Then
            Exit Sub
        End If
        Dim freqValue As String = ""
        Dim xcvrfreq As String = ""
        Dim xcvrmode As String = ""
        Dim parameters As String = ""
        Dim command As String = ""
        Dim xcvrmode_len As Integer = 0
        Dim command_len As Integer = 0
        Dim xcvrfreq_len As Integer = 0
        Dim parameters_len As Integer = 0
        ' command
        command = "CmdSetFreq"
        'parameters = set freq and mode
        freqValue = fr.ToString(System.Globalization.CultureInfo.CurrentCulture)
        xcvrfreq = "<xcvrfreq:??>" + freqValue
        If Not String.IsNullOrWhiteSpace(modo) Then
            command = "CmdSetFreqMode"
            xcvrmode = "<xcvrmode:??>" + modo
            xcvrmode_len = modo.Length()
        End If
        parameters = "<command:??>" + command + "<parameters:??>"
        command_len = command.Length()
        xcvrfreq_len = freqValue.Length()
        xcvrfreq = xcvrfreq.Replace("xcvrfreq:??", String.Format("xcvrfreq:{0}", xcvrfreq_len))
        If Not String.IsNullOrWhiteSpace(modo) Then
            xcvrmode = xcvrmode.Replace("xcvrmode:??", String.Format("xcvrmode:{0}", xcvrmode_len))
        End If
        ' The parameters count covers the whole tagged text, not just the values. Example: fr
        ' 14074 and "USB" give
        ' "<command:14>CmdSetFreqMode<parameters:32><xcvrfreq:5>14074<xcvrmode:3>USB". Here 17 +
        ' 15 = 32.
        parameters_len = xcvrfreq.Length + xcvrmode.Length
        Dim parfinishedString As String = parameters.Replace("command:??", String.Format("command:{0}", command_len))
        parfinishedString = parfinishedString.Replace("parameters:??", String.Format("parameters:{0}", parameters_len))

        Dim commandToSend As String = parfinishedString + xcvrfreq + xcvrmode

        Send(commandToSend)
    End Sub

    Public Sub SendModo(fr As Double, modoin As String)
        'qui gestione invio comandi modo
        If Not (String.IsNullOrWhiteSpace(modoin)) Then
            Dim modo As String = ""
            ' Later checks override earlier ones, so when several names appear the last match
            ' wins. SSB is resolved by fr: below 10 gives LSB, otherwise USB. Text with no match
            ' falls back to DATA-U.
            If modoin.Contains("LSB") Then
                modo = "LSB"
            End If
            If modoin.Contains("USB") Then
                modo = "USB"
            End If
            If modoin.Contains("RTTY") Then
                modo = "RTTY"
            End If
            If modoin.Contains("CW") Then
                modo = "CW"
            End If
            If modoin.Contains("AM") Then
                modo = "AM"
            End If
            If modoin.Contains("FM") Then
                modo = "FM"
            End If
            If modoin.Contains("SSB") Then
                If fr < 10 Then
                    modo = "LSB"
                Else
                    modo = "USB"
                End If
            End If
            If String.IsNullOrWhiteSpace(modo) Then
                modo = "DATA-U"
            End If
            Dim command As String = "<command:10>CmdSetMode<parameters:??>"
            Dim parameters As String = "<1:??>" + modo
            parameters = parameters.Replace("1:??", String.Format("1:{0}", modo.Length))
            Dim parameterlen As Integer = parameters.Length()
            ' Example: "USB" gives "<command:10>CmdSetMode<parameters:8><1:3>USB".
            Dim commandToSend = command.Replace("parameters:??", String.Format("parameters:{0}", parameterlen)) + parameters
            Send(commandToSend)
        End If
    End Sub

    ''' <summary>
    ''' Async Sub cannot be awaited. The result is reported only through StatusChanged.
    ''' </summary>
    Public Async Sub Connect(ipAddress As String, port As Integer, refresh As Integer)
        Try
            If IsClientConnectedNow Then
                RaiseEvent StatusChanged("5 - Already connected.")
                Return
            End If

            client = New TcpClient()
            ' A cancelled CancellationTokenSource cannot be reset. Each connection needs a new
            ' one, because Disconnect cancels the old one.
            cancellationTokenSource = New CancellationTokenSource()
            cancellationToken = cancellationTokenSource.Token

            ' Utilizzo di ConnectAsync con async/await
            Await client.ConnectAsync(ipAddress, port)

            stream = client.GetStream()
            isClientConnected = True

            RaiseEvent StatusChanged("0 - Connected")

            ' The token is read when the thread starts. It must be replaced before this point so
            ' the loop watches this connection's source.
            receiveThread = New Thread(Sub() ReceiveFromServer(cancellationToken))
            receiveThread.Start()

            ' poll server 
            cacheFrequenza = ""
            cacheModo = ""
            If refresh > 0 Then
                ' refresh is in seconds. Interval is in milliseconds.
                sendCommandTimer.Interval = (refresh * 1000)
                sendCommandTimer.Enabled = True
                sendCommandTimer.Start()
            Else
                ' With refresh 0 the server is queried once instead of polled. 12 is the length of
                ' "CmdEnableCmd" and 7 the length of "<1:2>on".
                Send("<command:12>CmdEnableCmd<parameters:7><1:2>on")
                Thread.Sleep(50)
                Send("<command:10>CmdGetFreq<parameters:0>")
                Thread.Sleep(50)
                Send("<command:11>CmdSendMode<parameters:0>")
                Thread.Sleep(50)
            End If
        Catch ex As Exception
            RaiseEvent StatusChanged("4 - Error: " & ex.Message)
        End Try
    End Sub

    ' Metodo separato che ritorna un Task<Boolean> per restituire il risultato della connessione in modo asincrono
    Public Async Function ConnectAsync(ipAddress As String, port As Integer) As Task(Of Boolean)
        Try
            If IsClientConnectedNow Then
                Return True
            End If

            ' Unlike Connect, this starts no receive thread or polling and reports no status. Any
            ' failure returns False.
            client = New TcpClient()
            cancellationTokenSource = New CancellationTokenSource()
            cancellationToken = cancellationTokenSource.Token

            ' Utilizzo di ConnectAsync con async/await
            Await client.ConnectAsync(ipAddress, port)

            stream = client.GetStream()
            isClientConnected = True

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
