' Stand-in for the transceiver-control server that BBlogger's ClassCATTcp talks to over TCP, in its
' tagged protocol ("<command:10>CmdGetFreq<parameters:0>", each number the length of what follows
' the tag). There is no radio: the server keeps its own frequency (kHz) and mode, changes them on
' CmdSetFreq / CmdSetFreqMode / CmdSetMode and answers CmdGetFreq with "<CmdFreq:n>14,074.000" and
' CmdSendMode with "<CmdMode:n>USB". It listens on 127.0.0.1 only, one client at a time.
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class CatTcpServer
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly Port As Integer
    Public FrequencyKHz As Double = 14074
    Public Mode As String = "USB"

    Public Sub New()
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private stopped As Boolean
    Public Sub [Stop]()
        stopped = True
        listener.Stop()
    End Sub

    Private Sub Serve()
        Do Until stopped
            Try
                Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                    Dim buffer(4095) As Byte, pending As String = ""
                    Do
                        Dim n = stream.Read(buffer, 0, buffer.Length)
                        If n = 0 Then Exit Do
                        pending &= Encoding.ASCII.GetString(buffer, 0, n)
                        Dim command As String = Nothing, parameters As String = Nothing
                        ' every whole command received so far: "<command:n>name<parameters:m>..."
                        Dim p = Tag(pending, 0, "command", command)
                        If p > 0 Then p = Tag(pending, p, "parameters", parameters)
                        While p > 0
                            pending = pending.Substring(p)
                            Dim reply = Answer(command, Values(parameters))
                            If reply <> "" Then stream.Write(Encoding.ASCII.GetBytes(reply), 0, reply.Length)
                            p = Tag(pending, 0, "command", command)
                            If p > 0 Then p = Tag(pending, p, "parameters", parameters)
                        End While
                    Loop
                End Using
            Catch
                ' stopped, the client went away, or it sent what is no command: the connection ends
            End Try
        Loop
    End Sub

    ''' <summary>Reads "&lt;name:len&gt;value" at pos (any name when name is ""); the position after it, or -1.</summary>
    Private Shared Function Tag(ByVal s As String, ByVal pos As Integer, ByVal name As String, ByRef value As String) As Integer
        If pos >= s.Length OrElse s(pos) <> "<"c Then Return -1
        Dim chiusa = s.IndexOf(">"c, pos), due = s.IndexOf(":"c, pos)
        If chiusa < 0 OrElse due < 0 OrElse due > chiusa Then Return -1
        If name <> "" AndAlso Not s.Substring(pos + 1, due - pos - 1).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return -1
        Dim lunghezza = Integer.Parse(s.Substring(due + 1, chiusa - due - 1))
        If chiusa + 1 + lunghezza > s.Length Then Return -1
        value = s.Substring(chiusa + 1, lunghezza)
        Return chiusa + 1 + lunghezza
    End Function

    ''' <summary>The parameters of a command by tag name ("xcvrfreq", "xcvrmode", "1").</summary>
    Private Shared Function Values(ByVal parameters As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim pos = 0, value As String = Nothing
        Do
            Dim fine = Tag(parameters, pos, "", value)
            If fine < 0 Then Return d
            d(parameters.Substring(pos + 1, parameters.IndexOf(":"c, pos) - pos - 1)) = value
            pos = fine
        Loop
    End Function

    Private Function Answer(ByVal command As String, ByVal p As Dictionary(Of String, String)) As String
        Select Case command
            Case "CmdGetFreq"
                Dim f = FrequencyKHz.ToString("#,##0.000", CultureInfo.InvariantCulture)
                Return "<CmdFreq:" & f.Length & ">" & f
            Case "CmdSendMode"
                Return "<CmdMode:" & Mode.Length & ">" & Mode
            Case "CmdSetFreq", "CmdSetFreqMode"
                FrequencyKHz = Double.Parse(p("xcvrfreq"), CultureInfo.InvariantCulture)
                If p.ContainsKey("xcvrmode") Then Mode = p("xcvrmode")
            Case "CmdSetMode"
                Mode = p("1")
        End Select
        Return ""
    End Function
End Class
