Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

' Jobs whose files the code spells in another letter case than the build ships them (Linux file names keep their case);
' in FormEventsTests, whose copies of the program also move Application.StartupPath, so that they don't run at the same time.
Partial Public Class FormEventsTests

    ''' <summary>
    ''' Any instance method, public or not, can be called by name. The name must not be overloaded
    ''' on that type, since GetMethod with no parameter types throws on an ambiguous match.
    ''' </summary>
    Private Shared Function Chiama(ByVal o As Object, ByVal nome As String, ParamArray argomenti As Object()) As Object
        Return o.GetType().GetMethod(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, argomenti)
    End Function

    <Fact>
    Public Sub CustomAwardReferenceListIsSavedAndListed()
        Using c As New Copia()
            c.ApriLog()
            ' The reference list is plain text: a header line, then one REF;DESCRIPTION pair per
            ' line.
            Dim lista As String = Path.Combine(c.Cartella, "castles.txt")
            File.WriteAllText(lista, "REF;DESCRIPTION" & vbCrLf & "CA-01;First castle" & vbCrLf & "CA-02;Second castle" & vbCrLf)
            ' the award's window, its reference file loaded and saved (Yes)
            Using f As New FormLog()
                Copia.Parte(Of TextBox)(f, "TextMyAWDname").Text = "MYCASTLES"
                ' GetReferenceTxt loads the file for the award typed above and asks whether to
                ' save it. RispondendoSi answers Yes, so the references are stored.
                Copia.RispondendoSi(Sub() Chiama(f, "GetReferenceTxt", lista))
            End Using
            ' the QSO window's list to pick from, and the description the award manager shows
            Using finestra As New Form(), u As New UCvariMyAwards()
                finestra.Controls.Add(u)
                finestra.Show()
                ' The award's button handler fills the QSO window's pick list for the award named.
                Chiama(u, "ButtonMyAwardClick", "MYCASTLES", "")
                ' The count is 2, so the header line is not taken as a reference.
                Assert.Equal("MYCASTLES (2) ref.", Copia.Parte(Of ToolStripLabel)(u, "LblInfoGridAwd").Text)
            End Using
            ' Looking up a description by award and reference proves the text after the semicolon
            ' was stored too.
            Assert.Equal("Second castle", c.Bbl.GetDescriptionMyAward("MYCASTLES", "CA-02"))
        End Using
    End Sub

    <Fact>
    Public Sub SatelliteListEditorShowsTheListTheStartWrote()
        Using c As New Copia(), f As New UCSATName()
            ' the start (ClassBBlogger) writes Satlist.txt with its satellites
            Assert.True(File.Exists(Path.Combine(c.Cartella, "Satlist.txt")))
            f.Show()
            ' The editor's text box starts with the first satellite of the list that the start
            ' wrote.
            Assert.StartsWith("AO-03", Copia.Parte(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub QslByEmailArrivesWithTheCardAttached()
        ' Port 0 lets the system pick a free port, which is then stored as the operator's SMTP
        ' port.
        Dim server As New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        ' The thread sets this value and the test reads it only after Join, so the write is
        ' finished by then.
        Dim posta As String = Nothing
        ' a plain SMTP receiver that takes any login and keeps the message
        Dim ricevi As New Thread(Sub()
                                     ' The receiver serves one connection only. AutoFlush with
                                     ' CRLF line ends sends each reply as soon as it is written,
                                     ' as SMTP clients expect.
                                     Using client = server.AcceptTcpClient(), s = client.GetStream(), r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                                         w.WriteLine("220 localhost")
                                         Do
                                             Dim riga As String = r.ReadLine()
                                             If riga Is Nothing Then Exit Do
                                             Dim u As String = riga.ToUpperInvariant()
                                             If u.StartsWith("EHLO") Then
                                                 ' The multi-line EHLO reply advertises AUTH PLAIN so
                                                 ' the client goes on to log in.
                                                 w.WriteLine("250-localhost") : w.WriteLine("250 AUTH PLAIN")
                                             ElseIf u.StartsWith("AUTH") Then
                                                 ' Any credentials are accepted.
                                                 w.WriteLine("235 ok")
                                             ElseIf u.StartsWith("DATA") Then
                                                 w.WriteLine("354 go")
                                                 Dim testo As New Text.StringBuilder()
                                                 ' The message body runs until a line holding only
                                                 ' ".", which ends DATA in SMTP. The dot line itself
                                                 ' is not kept.
                                                 Do
                                                     riga = r.ReadLine()
                                                     If riga Is Nothing OrElse riga = "." Then Exit Do
                                                     testo.AppendLine(riga)
                                                 Loop
                                                 posta = testo.ToString()
                                                 w.WriteLine("250 ok")
                                             ElseIf u.StartsWith("QUIT") Then
                                                 ' QUIT ends the loop and the thread, which is what
                                                 ' Join below waits for.
                                                 w.WriteLine("221 bye") : Exit Do
                                             Else
                                                 ' Every other command, such as MAIL and RCPT, gets a
                                                 ' plain success reply.
                                                 w.WriteLine("250 ok")
                                             End If
                                         Loop
                                     End Using
                                 End Sub) With {.IsBackground = True}
        ' The receiver is started before the program sends, so the connection is accepted.
        ricevi.Start()
        Using c As New Copia()
            c.ApriLog()
            Copia.Ini("MainConfiguration", "LastLogUsed", "TestLog")
            ' The operator row points the program's mail settings at the local receiver, with SSL
            ' off.
            c.Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, EMAIL, EMAIL_SMTP, EMAIL_PORT, EMAIL_SSL, EMAIL_USERNAME, EMAIL_PW, TYPEOM) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                                   "IK0TST", "ik0tst@localhost", "127.0.0.1", CType(server.LocalEndpoint, IPEndPoint).Port, "NO", "ik0tst", "pw", 0)
            c.Bbl.ExecSqlParametri("INSERT INTO mylog (MYCALL, LOGNAME, TIPO_LOG, CALLSIGN, BANDA, MODO, DXCC, CODEDXCC, WAC, WAZ, ITU, DATAUTC, DATAUTCOFF, QSLs, QSLr) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                   "IK0TST", "TestLog", 0, "OE1AAA", "20M", "CW", "AUSTRIA", 206, 3, 15, 28, New Date(2024, 5, 1, 10, 0, 0), New Date(2024, 5, 1, 10, 5, 0), "N", "N")
            ' The QSO's ID is needed for the attachment's expected file name.
            Dim id As Integer = CInt(c.Bbl.TabellaParametri("SELECT ID FROM mylog WHERE CALLSIGN=?", "OE1AAA").Rows(0)(0))
            Dim f As New FormInviaQSLPerEmail With {.datiQSO = c.Bbl.GetDataQSo(id, 0)}
            Copia.RispondendoSi(Sub()
                                    f.Show()
                                    Copia.Parte(Of TextBox)(f, "txtSendTo").Text = "oe1aaa@localhost"
                                    Copia.Parte(Of Button)(f, "btnSendQsl").PerformClick()
                                End Sub)
            ' Join returns only after the client sends QUIT, so true means the whole exchange
            ' finished within 20 seconds.
            Assert.True(ricevi.Join(20000))
            server.Stop()
            ' The card is attached under a name built as operator call, station call, mode and QSO
            ' ID, with .png.
            Assert.Contains("filename=IK0TST_OE1AAA_CW_" & id & ".png", posta)
            ' The card's temporary copy is removed once the mail is sent.
            Assert.Empty(Directory.GetFiles(Path.Combine(c.Cartella, "QslEmail", "Temp")))
        End Using
    End Sub
End Class
