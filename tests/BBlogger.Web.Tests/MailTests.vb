Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

Partial Public Class WebTests

    <Fact>
    Public Sub AwardFileMailReachesTheSmtpServerOnTheOperatorsPort()
        ' ConServizi gives the test a copied program folder and a running local web service; the
        ' mail itself goes only to the listener opened below.
        ConServizi(Sub(cartella)
                       ' Avvia replaces BBL and VistaLogOM, so the mail settings further down are
                       ' added onto a fresh log view and nothing is left from an earlier test.
                       Avvia()
                       ' a mail server on the port set in the operator's data (FormOM): it notes what it is sent
                       Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
                       l.Start()
                       Dim posta As String = Nothing
                       ' The listener runs on a pool thread so that it can answer while Invia_Mail
                       ' runs on the test thread.
                       Dim server = Threading.Tasks.Task.Run(
                           Sub()
                               ' Only one client is accepted. AutoFlush sends each reply before
                               ' the next read, and CRLF line ends follow SMTP.
                               Using c = l.AcceptTcpClient(), s = c.GetStream(), r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                                   Dim testo As New Text.StringBuilder
                                   Dim dati As Boolean = False
                                   ' The greeting is written first, because an SMTP client waits
                                   ' for the 220 line before it sends a command.
                                   w.WriteLine("220 test")
                                   Do
                                       Dim riga = r.ReadLine()
                                       If riga Is Nothing Then Exit Do
                                       ' In data mode every line is message text until a line
                                       ' holding only ".", which ends the data and is answered
                                       ' with 250.
                                       If dati Then
                                           dati = riga <> "."
                                           If dati Then testo.AppendLine(riga) Else w.WriteLine("250 OK")
                                       Else
                                           ' Command lines are recorded as well, so RCPT TO is in
                                           ' posta. DATA gets 354, QUIT gets 221 and any other
                                           ' command gets 250.
                                           testo.AppendLine(riga)
                                           dati = riga = "DATA"
                                           w.WriteLine(If(dati, "354 go on", If(riga = "QUIT", "221 bye", "250 OK")))
                                       End If
                                   Loop
                                   ' posta is set only when the client closes the connection and
                                   ' ReadLine returns Nothing, so it can be read only after
                                   ' server.Wait succeeds.
                                   posta = testo.ToString()
                               End Using
                           End Sub)
                       ' The log view is read through reflection, changed, and stored back at 81,
                       ' so that Invia_Mail reads these account settings.
                       Dim vista = CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG)
                       vista.MYCALL = "IZ0TST"
                       vista.MyEMAIL_Address = "iz0tst@example.org"
                       vista.MyEMAIL_SMTP = "127.0.0.1"
                       vista.MyEMAIL_PW = "mailpass"
                       vista.VarUser.EMAIL_PORT = CType(l.LocalEndpoint, Net.IPEndPoint).Port
                       ' With SSL off, the exchange stays plain text that the listener can read
                       ' line by line.
                       vista.VarUser.EMAIL_SSL = "NO"
                       Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
                       Dim file As String = Path.Combine(cartella, "IOTA.adi")
                       ' A one-record ADIF file. Its name is expected in the subject and in the
                       ' attachment name.
                       IO.File.WriteAllText(file, "<CALL:5>K1ABC <EOR>")
                       Dim risposta As String = Nothing
                       ' This is a Windows Forms timer, so Tick runs on the UI thread while the
                       ' result message box runs its own message loop.
                       Using t As New Timer With {.Interval = 100}
                           ' the message that tells of the result is noted and closed
                           AddHandler t.Tick, Sub()
                                                  For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                                      ' The box's title and control texts become the
                                                      ' failure message of the assertion at 96, so a
                                                      ' failed send shows why it failed.
                                                      risposta = m.Text & m.Controls.Cast(Of Control)().Aggregate("", Function(a, c) a & c.Text)
                                                      m.Close()
                                                  Next
                                              End Sub
                           t.Start()
                           ClassWeb.Invia_Mail("awards@example.org", file)
                       End Using
                       ' The test waits at most 10 s for the client to close the session.
                       Assert.True(server.Wait(10000), risposta)
                       l.Stop()
                       Assert.Contains("RCPT TO:<awards@example.org>", posta)
                       Assert.Contains("Subject: IZ0TST IOTA.adi", posta)
                       Assert.Contains("name=IOTA.adi", posta)
                   End Sub)
    End Sub
End Class
