Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

' The log's web server (ServerWebHttp) on the open log, on a free port of 127.0.0.1, as a browser asks it.
Partial Public Class QsoTests

    ''' <summary>
    ''' Runs prova against a live server on a port the system reported as free, and the Finally
    ''' stops the server even when an assertion inside prova fails.
    ''' </summary>
    Private Shared Sub ConServerWeb(ByVal prova As Action(Of String))
        ' Port 0 lets the system pick any free loopback port. The listener is stopped at once so
        ' the port is released and the web server can bind it.
        Dim t As New TcpListener(Net.IPAddress.Loopback, 0)
        t.Start()
        Dim porta As Integer = CType(t.LocalEndpoint, Net.IPEndPoint).Port
        t.Stop()
        Dim server As New ServerWebHttp()
        ' Start's Boolean result is asserted so a server that could not bind fails here, before
        ' any request. The user given here is the one Entra sends back in upper case, and its
        ' password is the one Entra hashes, so the two places must change together.
        Assert.True(server.Start(porta, "iz0tst", "webpass"))
        Try
            prova("http://127.0.0.1:" & porta)
        Finally
            server.Stop()
        End Try
    End Sub

    ' The request's status and the text answered; cookies keeps the session cookie between requests.
    Private Shared Function Chiedi(ByVal url As String, ByVal cookies As CookieContainer, Optional ByVal metodo As String = "GET", Optional ByVal corpo As String = Nothing, Optional ByVal tipo As String = "application/json") As Tuple(Of Integer, String)
        ' The same CookieContainer is passed to every call of a test, so a session cookie set by
        ' /verify is sent again with the later requests.
        Dim r = CType(WebRequest.Create(url), HttpWebRequest)
        r.Method = metodo
        r.CookieContainer = cookies
        ' A body is written only when corpo is given, so plain GET requests never open the request
        ' stream.
        If corpo IsNot Nothing Then
            r.ContentType = tipo
            Dim b = Encoding.UTF8.GetBytes(corpo)
            Using s = r.GetRequestStream()
                s.Write(b, 0, b.Length)
            End Using
        End If
        Dim risposta As HttpWebResponse
        Try
            ' For non-success statuses GetResponse throws a WebException. The filter keeps the
            ' response that travels with it, so a 401 can be returned and asserted. Failures with
            ' no response still propagate.
            risposta = CType(r.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            risposta = CType(ex.Response, HttpWebResponse)
        End Try
        Using lettore As New StreamReader(risposta.GetResponseStream())
            Return Tuple.Create(CInt(risposta.StatusCode), lettore.ReadToEnd())
        End Using
    End Function

    ' The login page's steps: the challenge, then the hash of challenge and password.
    Private Shared Function Entra(ByVal base As String) As CookieContainer
        Dim cookies As New CookieContainer()
        Dim sfida = Chiedi(base & "/login", cookies).Item2
        ' campo takes a JSON string value by regex, up to the next quote. For example,
        ' {"challenge":"abc"} gives campo("challenge") = "abc", and a missing field gives an empty
        ' string.
        Dim campo = Function(n As String) RegularExpressions.Regex.Match(sfida, """" & n & """:""([^""]*)""").Groups(1).Value
        Dim hash As String
        Using sha = Global.System.Security.Cryptography.SHA256.Create()
            ' The lowercase hex of the SHA-256 of the challenge followed directly by the password:
            ' 32 bytes, so 64 characters.
            hash = String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(campo("challenge") & "webpass")).Select(Function(x) x.ToString("x2")))
        End Using
        ' The clientId from the challenge is sent back with the user and the hash. Only a 200 lets
        ' the caller go on with a logged-in session.
        Assert.Equal(200, Chiedi(base & "/verify", cookies, "POST", "{""clientId"":""" & campo("clientId") & """,""user"":""IZ0TST"",""hash"":""" & hash & """}").Item1)
        Return cookies
    End Function

    <Fact>
    Public Sub WebServerRefusesToSendQslMailWithoutLogin()
        Using l As New LogAperto()
            ConServerWeb(Sub(base)
                             Dim qsl = "{""id"":""1"",""email"":""k1abc@example.org""}"
                             ' A fresh, empty CookieContainer carries no session, so the server
                             ' must answer 401 before acting on the mail request.
                             Assert.Equal(401, Chiedi(base & "/send-qsl", New CookieContainer(), "POST", qsl).Item1)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub WebImportsDxccCheckIsReadBackWithItsOtherSettings()
        Using l As New LogAperto()
            ConServerWeb(Sub(base)
                             Dim cookies = Entra(base)
                             ' A multipart body built by hand with boundary "b". It holds a
                             ' checkDxcc field set to true and an ADIF file with only its header
                             ' end, so no records come in. The trailing empty element ends the
                             ' body with CRLF after "--b--".
                             Dim corpo = String.Join(vbCrLf, {"--b", "Content-Disposition: form-data; name=""checkDxcc""", "", "true",
                                                              "--b", "Content-Disposition: form-data; name=""adifFile""; filename=""log.adi""", "Content-Type: text/plain", "", "<EOH>", "--b--", ""})
                             Assert.Equal(200, Chiedi(base & "/import-adif", cookies, "POST", corpo, "multipart/form-data; boundary=b").Item1)
                             ' The option sent with the import is checked through a separate
                             ' settings request, read as a JSON fragment.
                             Assert.Contains("""checkDxcc"":true", Chiedi(base & "/import-adif-settings", cookies).Item2)
                         End Sub)
        End Using
    End Sub
End Class
