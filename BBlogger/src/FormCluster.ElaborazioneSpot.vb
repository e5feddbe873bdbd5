Imports System.Text
Imports System.IO
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Net.Mime
Imports System.Threading

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Socket for the telnet path. ConnetteCluster replaces it on each connect, [Stop] closes it
    ''' and sets it to Nothing, and SendDataIP sends through it.
    ''' </summary>
    Dim oTcpClient As Socket
    ''' <summary>
    ''' Set True in ElaborazioneInformazioni once a login prompt is answered, and False when the
    ''' peer closes or a receive fails. Autoconnette and the login check both read it.
    ''' </summary>
    Public Connesso As Boolean

    ''' <summary>
    ''' Node chosen at connect time. Its typeN, UsrLogin and UsrPsw decide how login is answered,
    ''' how a challenge is built and which filters apply to spots.
    ''' </summary>
    Dim CurrentNodePacket As ClassBBlogger.Packet
    ''' <summary>
    ''' The vista flags route non-spot text in ElaborazioneInformazioni. They are tested in the
    ''' order ANN, WWV, DIR, READMSG, SENDMSG, CALLSEEK, SHSPOT, and the first True one wins.
    ''' </summary>
    Dim vistaWWV As Boolean
    Dim vistaANN As Boolean
    Dim vistaDIR As Boolean
    Dim vistaREADMSG As Boolean
    Dim vistaSENDMSG As Boolean
    Dim vistaCALLSEEK As Boolean
    Dim vistaSHSPOT As Boolean
    ''' <summary>
    ''' Time of the last received text, set on a telnet connect and again on every chunk handled by
    ''' Reception_SPOT.
    ''' </summary>
    Dim ultimoOrario As DateTime
    ''' <summary>
    ''' Number of spots asked for in the preamble "SH/DX n" command. PreNumVal sets it.
    ''' </summary>
    Dim preNum As Int16
    ''' <summary>
    ''' File that holds the whole RX box while the preamble is collected. ElaborazionePreambolo
    ''' reads it and then deletes it.
    ''' </summary>
    Dim sFileP As String
    ''' <summary>
    ''' False from each telnet connect until the preamble has been processed. While it is True,
    ''' AcceptConnection shows no error box.
    ''' </summary>
    Dim preDone As Boolean
    ''' <summary>
    ''' True from the moment the login is sent until a password or challenge answer is sent. Only
    ''' then are password prompts and challenge lines answered.
    ''' </summary>
    Dim attesaPassword As Boolean

    ''' <summary>
    ''' Encodes the text as code page 1252 with CRLF appended, then sends it asynchronously. Any
    ''' exception is dropped, including the one raised when oTcpClient is Nothing.
    ''' </summary>
    Private Sub SendDataIP(ByVal data As String)
        Try
            Dim buffer() As Byte = Encoding.GetEncoding(1252).GetBytes(data & vbCrLf)
            oTcpClient.BeginSend(buffer, 0, buffer.Length, SocketFlags.None, AddressOf SendAsyncData, oTcpClient)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Calling this with no socket just leaves oTcpClient as Nothing. ConnetteCluster calls it
    ''' before building a new socket.
    ''' </summary>
    Private Sub [Stop]()
        Try

            If Not (oTcpClient Is Nothing) Then

                oTcpClient.Close()
            End If
            oTcpClient = Nothing

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread when BeginConnect completes. EndConnect rethrows a connect
    ''' failure here, and a new state object carries the socket and buffer into the receive loop.
    ''' </summary>
    Private Sub AcceptConnection(ByVal ar As IAsyncResult)

        Try
            Dim so As New ClassIpStateObject
            so.workSocket = CType(ar.AsyncState, Socket)
            so.workSocket.EndConnect(ar)

            ' First receive of the loop. After this, ReceiveAsyncData posts every later receive
            ' itself.
            so.workSocket.BeginReceive(so.buffer, 0, so.BufferSize, SocketFlags.None, AddressOf ReceiveAsyncData, so)

        Catch ex As Exception
            ' Disconnetti's BeginDisconnect also ends here, after it has set preDone; only a
            ' failed connect is reported.
            If Not preDone Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try

    End Sub
    ''' <summary>
    ''' Each completion decodes the bytes, hands them to the UI thread and posts the next receive. A
    ''' chunk can hold several lines, or only part of one.
    ''' </summary>
    Private Sub ReceiveAsyncData(ByVal ar As IAsyncResult)

        Try
            Dim nBytesRec As Integer = 0
            '---get the data object and the buffer---
            Dim so As New ClassIpStateObject
            so = CType(ar.AsyncState, ClassIpStateObject)

            nBytesRec = so.workSocket.EndReceive(ar)
            ' Zero bytes means the remote side closed the connection. The loop ends here without
            ' posting another receive.
            If nBytesRec = 0 Then
                so.workSocket.Close()
                Connesso = False
                Exit Sub
            End If
            'and add it to the string builder...
            so.data.Append(System.Text.Encoding.GetEncoding(1252).GetString(so.buffer, 0, nBytesRec))
            so.data = Nothing
            so.data = New StringBuilder

            Dim szTemp As String = System.Text.Encoding.GetEncoding(1252).GetString(so.buffer, 0, nBytesRec)
            ' Invoke blocks this worker until Reception_SPOT returns on the UI thread. The next
            ' receive is therefore posted only after the chunk is handled, so chunks are processed
            ' one at a time and in order.
            TextClusterRX.Invoke(New Rx(AddressOf Reception_SPOT), New Object() {szTemp})

            so.workSocket.BeginReceive(so.buffer, 0, so.BufferSize, SocketFlags.None, AddressOf ReceiveAsyncData, so)

        Catch ex As Exception
            ' Any failure ends the receive loop, because no further BeginReceive is posted.
            Connesso = False

        End Try

    End Sub
    Private Sub SendAsyncData(ByVal ar As IAsyncResult)
        Try
            ' Completes the send that SendDataIP started. Errors are dropped.
            Dim so As Socket = CType(ar.AsyncState, Socket)
            Dim bytesSent As Integer = so.EndSend(ar)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. It strips control characters, echoes the chunk to the RX box, then
    ''' sends the chunk either to the spot parser or to the information parser and preamble capture.
    ''' </summary>
    Private Sub Reception_SPOT(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub

            Dim LineRex As String = String.Empty
            LineRex = szInfo
            ' c takes the values 7 (BEL) and 8 (backspace), so both control characters are removed
            ' before display and parsing.
            For c As Byte = 7 To 8
                LineRex = LineRex.Replace(Chr(c), "")
            Next


            TextClusterRX.AppendText(LineRex)
            ' Scrolls only when the chunk ends a line, so part of a line does not move the view.
            If LineRex.EndsWith(vbCr) Or LineRex.EndsWith(vbCrLf) Or LineRex.EndsWith(vbLf) Then
                TextClusterRX.ScrollToCaret()
            End If

            ultimoOrario = Now

            ' Contains, rather than StartsWith, lets a chunk with text before the spot, or with
            ' several spots, still reach ElaborazioneSpot, which splits on "DX de".
            If LineRex.Contains("DX de") Then
                LineRex = LineRex.Replace(vbCrLf, "").Trim
                If CheckLogger.Checked = True Then LoggerSpotsOnFile(LineRex)

                ElaborazioneSpot(LineRex)
            Else
                'elaborazione informazioni
                ElaborazioneInformazioni(LineRex)
                ' While the preamble is pending, the whole RX box is saved on every non-spot
                ' chunk. When the "dxspider >" prompt arrives while TimerEndSpots runs, the file
                ' is processed at once instead of waiting for that timer.
                If preDone = False And PreambleEnable.Checked = True Then 'preambolo: salvo tutto in un file per poi elaborare gli ultimi spot
                    TextClusterRX.SaveFile(sFileP, RichTextBoxStreamType.TextTextOleObjs)

                    If LineRex.Trim.EndsWith("dxspider >") And TimerEndSpots.Enabled = True Then
                        preDone = True
                        TimerEndSpots.Stop()
                        ElaborazionePreambolo()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    'Function  n spot preambolo
    Private Sub TimerPreamble_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPreamble.Tick
        ' One-shot timer started after login or the password prompt. For example, preNum 20 on a
        ' telnet node sends "SH/DX 20" and arms a 3000 ms fallback.
        Try
            TimerPreamble.Stop()
            Dim sCom As String
            If preNum > 0 And preDone = False And OptTelnet.Checked Then
                sCom = "SH/DX " & preNum.ToString
                TimerEndSpots.Interval = 3000
                TimerEndSpots.Start()
                InvioComandi(sCom)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fallback for when no prompt arrives within 3 s. preDone is set before processing, so
    ''' Reception_SPOT will not run the preamble a second time.
    ''' </summary>
    Private Sub TimerEndSpots_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerEndSpots.Tick
        Try
            TimerEndSpots.Stop()
            preDone = True
            ElaborazionePreambolo()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub PreNumVal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreNumVal.SelectedIndexChanged
        ' For example, choosing "50" makes the next preamble request "SH/DX 50".
        preNum = CShort(PreNumVal.Text)
    End Sub
    ''' <summary>
    ''' Rebuilds each saved SH/DX result line into a "DX de" line, feeds it to ElaborazioneSpot,
    ''' then deletes the file. Only lines ending in "&gt;" are treated as spots.
    ''' </summary>
    Private Sub ElaborazionePreambolo()
        Try

            Dim NRecord As String = ""
            Dim Lstring As String = ""
            Dim LenString As Integer = 0
            Dim LenStr As String = ""
            Dim Frequency As String = ""
            Dim Call_Replace As String = ""
            Dim Note As String = ""
            Dim utc_time As String = ""
            Dim pos As Integer = 0
            If (File.Exists(sFileP)) Then
                Using Reader As New StreamReader(sFileP)
                While Not Reader.EndOfStream

                    NRecord = Reader.ReadLine()
                    Lstring = String.Empty

                    ' The prompt line also ends in ">", so it is blanked here to keep it out of
                    ' the spot parsing below.
                    If NRecord.EndsWith("dxspider >") Then NRecord = ""
                    If NRecord.EndsWith(">") Then

                        LenString = Len(NRecord)
                        NRecord = NRecord.Trim

                        ' Fields are cut at fixed offsets from the first ".". pos is 0-based and
                        ' Mid is 1-based. For "14025.0  K1ABC ...", pos is 5, Frequency is Mid(1,
                        ' 7) = "14025.0", and the call starts at Mid position 10, which is index 9
                        ' = "K1ABC".
                        pos = NRecord.IndexOf(".")

                        Frequency = Mid(NRecord, 1, pos + 2).Trim

                        Call_Replace = Mid(NRecord, pos + 5, 12).Trim


                        LenStr = Mid(NRecord, pos + 17, 11).Trim


                        utc_time = Mid(NRecord, pos + 29, 5).Trim
                        Note = Mid(NRecord, pos + 36, 28).Trim


                        ' Whatever lies past column pos+64, with the angle brackets removed, is
                        ' taken as the spotter.
                        Dim NRX As String = Mid(NRecord, pos + 64).Replace(">", "").Replace("<", "")

                        ' The ": " after the spotter is needed, because ElaborazioneSpot accepts a
                        ' spot only if its first token contains ":". The padding makes the
                        ' frequency end at column 24, for example a 17-character prefix before
                        ' "14025.0".
                        Lstring = ("DX de " & NRX.Trim & ": ").PadRight(24 - Len(Frequency))
                        Lstring = (Lstring & Frequency & "  " & Call_Replace).PadRight(39)
                        ' The time goes last. That is where ElaborazioneSpot looks for a
                        ' 5-character token ending in "Z".
                        Lstring = (Lstring & Note).PadRight(70) & utc_time

                        ElaborazioneSpot(Lstring)

                    End If
                End While
                End Using
                File.Delete(sFileP)
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' For each spot in the text, this extracts spotter, frequency, DX call, note and time by
    ''' scanning tokens. It then applies the filters and the DXCC lookup, and updates the labels,
    ''' standings and grid.
    ''' </summary>
    Private Sub ElaborazioneSpot(ByVal arg As String)
        Try
            Dim StrSplitted() As String 'split
            Dim rigaRaw As String = arg 'copia arg = riga raw
            Dim StrItem() As String     'array spot

            Dim Utc As String = String.Empty
            Dim B_FILTER As Boolean = False ' se false lo spot passa (banda), se true non rientra nel filtro banda selezionata
            Dim U_FILTER As Boolean = False 'se false lo spot passa (modo), se true non rientra nel filtro modo selezionata
            Dim f_band As Single = 0 'banda primaria
            Dim f_mode As Single = 0

            Dim CountSpot As Int16
            Dim String_Note As String = String.Empty
            Dim CallSign_rx As String = String.Empty
            Dim Frequency As String = String.Empty
            Dim NR_DATE_STRING As String = String.Empty
            Dim Call_Replace As String = String.Empty
            Dim Call_Response As String = String.Empty
            Dim String_Conv As String = String.Empty
            Dim f_num As Double = 0
            Dim z_status As Int16 = 0
            Dim band As String = String.Empty

            rigaRaw = rigaRaw.Replace(vbCrLf, "").Trim

            'le righe possono avere più spot quindi splitto su DX de
            Dim StrInfo() As String
            ' "§" serves as a one-character separator. A "§" already present in the text would
            ' split there too.
            rigaRaw = rigaRaw.Replace("DX de", "§")
            StrInfo = rigaRaw.Split(New String() {"§"}, StringSplitOptions.RemoveEmptyEntries)

            'scandisco le righe ottenute
            For CountSpot = 0 To StrInfo.Length - 1
                Dim Filtro As Boolean = False
                String_Note = String.Empty
                Frequency = String.Empty
                Call_Replace = String.Empty
                Utc = String.Empty
                String_Conv = String.Empty
                f_num = 0
                z_status = 0
                ' DoEvents lets queued UI messages run in the middle of parsing, so other handlers
                ' can run before this spot is finished.
                System.Windows.Forms.Application.DoEvents()
                StrSplitted = StrInfo(CountSpot).Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)


                ' For example, "DX de IK2ABC:  14025.0  K1ABC  CW 599  1234Z" gives the tokens
                ' IK2ABC:, 14025.0, K1ABC, CW, 599 and 1234Z. At least 4 tokens are required, and
                ' the first must hold ":".
                If (StrSplitted.Length >= 4) And (StrSplitted(0).Contains(":")) Then

                    CallSign_rx = StrSplitted(0).Replace(":", "").Trim 'call trasmettitore

                    'cerco la frequenza che è un valore numerico formattato con . e senza d
                    For i As Int16 = 1 To StrSplitted.Length - 1
                        System.Windows.Forms.Application.DoEvents()
                        ' The frequency is the first token whose first "." is second from the end.
                        ' For "14025.0", IndexOf is 5 and Length-2 is 5, and f_num becomes 140250
                        ' * 100 = 14025000.
                        If (StrSplitted(i).IndexOf(".")) = (StrSplitted(i).Length - 2) Then 'cerco il punto  posizionale

                            f_num = CDbl(StrSplitted(i).Replace(".", "")) * 100 'questa è la frequenza formato intero stringa

                            If f_num > 0 Then
                                String_Conv = Fix(f_num)

                                For ng As Int16 = (i + 1) To StrSplitted.Length - 1
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Tokens are never empty after RemoveEmptyEntries, so this
                                    ' takes the token right after the frequency as the DX call.
                                    ' z_status points past it, where the note begins.
                                    If StrSplitted(ng).Trim <> "" Then   'prevedendo che possano esserci piu valori numerici tra la frequenza e il call cerco una stringa non vuota e la classifico come call
                                        Call_Replace = StrSplitted(ng).Trim
                                        z_status = ng + 1
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        End If
                    Next
                    ' For example, "14025000" gets dots inserted at positions 5 and then 2, giving
                    ' "14.025.000". With no frequency found, String_Conv is empty and Frequency
                    ' stays empty.
                    If Val(String_Conv) > 0 Then 'formattazione della frequenza
                        For c3 As Int16 = String_Conv.Length To 0 Step -3
                            If c3 < String_Conv.Length And c3 > 0 Then
                                String_Conv = String_Conv.Insert(c3, ".")
                            End If
                        Next

                        Frequency = BBL.FrequencyToString(String_Conv) 'FREQUENZA SPOT
                    End If

                    For c4 As Int16 = z_status To StrSplitted.Length - 1
                        System.Windows.Forms.Application.DoEvents()
                        ' A time token is exactly 5 characters ending in Z. "1234Z" becomes
                        ' "12.34." plus the current seconds. A non-numeric time becomes the
                        ' current UTC time, and every token between the call and the time joins
                        ' the note, for example "CW 599".
                        If StrSplitted(c4).Trim.Length = 5 And StrSplitted(c4).Trim.ToUpper.EndsWith("Z") Then 'cerco la data cw
                            NR_DATE_STRING = StrSplitted(c4).Trim.ToUpper.Replace("Z", "")
                            If IsNumeric(NR_DATE_STRING) Then
                                Utc = NR_DATE_STRING.Insert(2, ".") & "." & Now.ToString("ss")
                            Else
                                Utc = Now.ToUniversalTime.ToString("HH:mm:ss")
                            End If

                            For g = z_status To (c4 - 1)
                                String_Note &= StrSplitted(g).Trim & " "
                            Next
                            Exit For
                        End If
                    Next

                    String_Note = String_Note.Trim
                    ' Nine grid columns: frequency, call, note, UTC, spotter, country, short
                    ' azimuth, long azimuth and band.
                    StrItem = New String() {"", "", "", "", "", "", "", "", ""}

                    ' On non-skimmer nodes, the band and mode filters apply to the frequency and
                    ' the WAC filter to the spotter. Skimmer spots need only a DXCC match. Any
                    ' spot without a DXCC match is dropped.
                    If CurrentNodePacket.typeN <> "CW_SKIMMER" Then 'qui carico lo spot all'interno del database x DxCluster

                        If FiltroBanda(CSng(Val(Frequency))) = True And FiltroModo(CSng(Val(Frequency))) = True Then
                            ' When the lookup returns several entities, only the first one is used
                            ' below.
                            Dim Dxcc As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(Call_Replace, Now.Date)
                            If Dxcc.Count > 0 Then
                                If FiltroWac(CallSign_rx) = True Then
                                    StrItem(0) = Frequency
                                    StrItem(1) = Call_Replace
                                    StrItem(2) = String_Note
                                    StrItem(3) = Utc
                                    StrItem(4) = CallSign_rx
                                    StrItem(5) = Dxcc(0).COUNTRY

                                    'ARRAY GRID
                                    LabelSpot.Text = Call_Replace

                                    LblCountry.Text = "DXCC  :   " & Dxcc(0).COUNTRY
                                    LblFREQ.Text = "Freq. :   " & Frequency & " Mhz"
                                    LblNote.Text = "Note  : " & String_Note
                                    LblUTC.Text = "UTC   :   " & Utc
                                    Dim DistAz As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(Dxcc(0).LOCATOR)
                                    LblbearingShort.Text = "QRB > " & DistAz.Dist & " km - Short : " & DistAz.ShortAz & "° Long : " & DistAz.LongAz & "°"

                                    StrItem(6) = CStr(DistAz.ShortAz) & "°"
                                    StrItem(7) = CStr(DistAz.LongAz) & "°"
                                    StrItem(8) = FreqToBandShow(CSng(Val(Frequency)))
                                    ' The raw spot is given back its "DX de" prefix, which the
                                    ' split removed, before it is handed to the grid.
                                    UpdateStandings(Dxcc(0).CODEDXCC, Frequency)
                                    UpdateGridSpot(StrItem, Dxcc(0), "DX de" & StrInfo(CountSpot))

                                    DistAz = Nothing
                                End If
                                Dxcc = Nothing
                            End If
                        End If
                    Else 'siamo in modalità CW SKIMMER quindi filtro solo x callSign e faccio il Add nel database DxCLuster
                        'elaboro e chiamo la function

                        Dim Dxcc As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(Call_Replace, Now.Date)
                        If Dxcc.Count > 0 Then
                            StrItem(0) = Frequency
                            StrItem(1) = Call_Replace
                            StrItem(2) = String_Note
                            StrItem(3) = Utc
                            StrItem(4) = CallSign_rx
                            StrItem(5) = Dxcc(0).COUNTRY

                            'ARRAY GRID
                            LabelSpot.Text = Call_Replace

                            LblCountry.Text = "DXCC  :   " & Dxcc(0).COUNTRY
                            LblFREQ.Text = "Freq. :   " & Frequency & " Mhz"
                            LblNote.Text = "Note  :   " & String_Note
                            LblUTC.Text = "UTC   :   " & Utc
                            Dim DistAz As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(Dxcc(0).LOCATOR)
                            LblbearingShort.Text = "QRB > " & DistAz.Dist & " km - Short : " & DistAz.ShortAz & "° Long : " & DistAz.LongAz & "°"
                            StrItem(6) = CStr(DistAz.ShortAz) & "°"
                            StrItem(7) = CStr(DistAz.LongAz) & "°"
                            StrItem(8) = FreqToBandShow(CSng(Val(Frequency)))
                            DistAz = Nothing
                            UpdateStandings(Dxcc(0).CODEDXCC, Frequency)
                            UpdateGridSpot(StrItem, Dxcc(0), "DX de" & StrInfo(CountSpot))
                        End If
                        Dxcc = Nothing

                    End If
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sorts non-spot text in this order: a login prompt, a password prompt, a challenge line, then
    ''' the view-specific handlers, and last, talk messages addressed to this login.
    ''' </summary>
    Private Sub ElaborazioneInformazioni(ByVal arg As String)
        Try
            Dim SpotsString As String = arg

            ' Checking for "CALL" also covers "CALLSIGN" and "CALL:PASSWORD". Because Connesso
            ' becomes True below, later text containing these words is not answered with a second
            ' login.
            If (SpotsString.ToUpper.Contains("LOGIN") Or SpotsString.ToUpper.Contains("CALL") Or SpotsString.ToUpper.Contains("CALLSIGN") Or SpotsString.ToUpper.Contains("CALL:PASSWORD")) And Connesso = False Then 'ok x richiesta di connessione su tutti i nodi
                'arclubster ok
                'xdxcluster ok
                'dx-world ok
                'wx3cc ok
                'cc-cluster  x
                'dx smart x al momento la richiesta della login è migliorata dal filtro
                'ultra cluster x
                'cqdx x al alcuni utenti risulta disabilitato
                Dim str As String = ""
                ' ARCLUSTER nodes get "login:password" on one line when a password is set. Other
                ' nodes get only the login, and the password is sent when its prompt appears.
                If CurrentNodePacket.typeN = "ARCLUSTER" Then 'metodo per invio parametri obsoleti LOGION:PASSWORD
                    If CurrentNodePacket.UsrPsw = "" Then
                        str = CurrentNodePacket.UsrLogin
                    Else
                        str = CurrentNodePacket.UsrLogin & ":" & CurrentNodePacket.UsrPsw
                    End If
                Else
                    str = CurrentNodePacket.UsrLogin
                End If

                InvioComandi(str)

                ' These are set as soon as the login is sent, without waiting for the node to
                ' accept it.
                Connesso = True
                attesaPassword = True
                AnnullaViste()
                BtnSendmsg.Enabled = True
                BtnSendAnn.Enabled = True
                If PreambleEnable.Checked = True Then 'preambolo expire
                    TimerPreamble.Start()
                End If
            ElseIf attesaPassword AndAlso (SpotsString.ToUpper.Contains("PASSWORD :") Or SpotsString.ToUpper.Contains("PASSWORD:")) Then  'ok x richiesta password su tutti i nodi
                'arclubster ok
                'xdxcluster ok
                'dx-world ok
                'wx3cc ok
                'cc-cluster  ok
                'dx smart x
                'ultra cluster x  al momento nessuna richiesta
                'xdxcluster x
                'cqdx x
                InvioComandi(CurrentNodePacket.UsrPsw)
                ' Cleared so that later text containing "password" is not answered again.
                attesaPassword = False
                If PreambleEnable.Checked = True Then 'preambolo expire
                    TimerPreamble.Start()
                End If

            Else
                ' A line ending in "]" is treated as a challenge only while a password is still
                ' awaited.
                If SpotsString.Trim.EndsWith("]") Then ' for dxSmart Cluster
                    If attesaPassword Then GetChalllengeCode(SpotsString)
                Else
                    ' ANN and WWV/WCY lines are also matched by their content, so they reach their
                    ' handlers whatever view flag is set. Because they are checked first, they win
                    ' over any DIR, READMSG or other active view.
                    If vistaANN = True Or SpotsString.Contains("To ALL de") Then ' messaggi ANN
                        Reception_ANN(SpotsString)
                    ElseIf vistaWWV = True Or SpotsString.Contains("WWV de") Or SpotsString.Contains("WCY de") Then 'quando ci sono ann,wwv o beacon da file
                        Reception_WWV(SpotsString)
                    ElseIf vistaDIR = True Then  'switcher messaggi dir
                        If SpotsString.ToLower.Contains("no messages found") Then
                            MsgBox(SpotsString, MsgBoxStyle.Exclamation)
                        Else
                            Reception_DIR(SpotsString)
                        End If
                    ElseIf vistaREADMSG = True Then 'switcher lettura messaggi e cancellazione
                        Reception_READMSG(SpotsString)
                    ElseIf vistaSENDMSG = True Then
                        If SpotsString.ToLower.Contains("saved") Then
                            MsgBox(SpotsString, MsgBoxStyle.Exclamation)
                        Else
                            Reception_SENDMSG(SpotsString)
                        End If
                    ElseIf vistaCALLSEEK = True Then
                        Reception_CallSeek(SpotsString)
                    ElseIf vistaSHSPOT Then
                        Reception_SPOTSH(SpotsString)
                    Else                            'messaggi provenienti dai vari nickname
                        ' A talk line contains "<login> de". Lines containing "SKIMMER" are
                        ' excluded.
                        If SpotsString.Contains(CurrentNodePacket.UsrLogin & " de") And SpotsString.Contains("SKIMMER") = False Then

                            Reception_TALKs(SpotsString)
                        End If
                        ' When TextCallTalk is empty, Contains is True for any text, so the "not
                        ' visible" test alone decides whether the box appears.
                        If SpotsString.Contains(TextCallTalk.Text) Then
                            If SpotsString.ToLower.Contains("not visible on the cluster") Then
                                MsgBox(SpotsString, MsgBoxStyle.Exclamation)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Expects exactly 7 fields split on single spaces, so a double space changes the count. Fields
    ''' 1 to 5 are 1-based positions in the password. For password "ABCDEFGH" and fields 1 3 5 2 8,
    ''' it sends "ACEBH".
    ''' </summary>
    Private Sub GetChalllengeCode(ByVal arg As String)
        Dim str As String = ""
        Try
            Dim ChSstring() As String
            ChSstring = arg.Trim.Split(New Char() {" "c})
            If ChSstring.Length = 7 Then
                For i As Int16 = 1 To 5
                    ' A position outside the password throws here. Nothing is sent, and
                    ' attesaPassword stays True.
                    str &= CurrentNodePacket.UsrPsw.Substring(CInt(CDbl(ChSstring(i)) - 1), 1)
                Next
                InvioComandi(str)
                attesaPassword = False
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
