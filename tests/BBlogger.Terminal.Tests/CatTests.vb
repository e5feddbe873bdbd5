Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The rig control: the CAT setting read when the main window starts.</summary>
Public Class CatTests

    <Fact>
    Public Sub CatSettingReadAtStartFindsNoRadioAndKeepsTheProgramRunning()
        Using t As New Terminale()
            ' The CAT setting is written before FormBase is created, since the main window reads
            ' it when it starts.
            Terminale.Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "CAT", "ic7300bkt"})
            Using f As New FormBase()
                f.Show()
                ' DoEvents lets the window's load and start work run before the checks.
                Application.DoEvents()
                ' no radio answers: the menu stays unchecked, the rig is not in use
                Assert.False(Terminale.Parte(Of ToolStripMenuItem)(f, "MenuCATic7300").Checked)
                Dim bbl = CType(Terminale.Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
                Assert.False(bbl.usaCATic7300)
                ' Set before Close so the window closes by its immediate-end path.
                Terminale.Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                f.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TcpRigServerClosingTheLinkIsReportedAsDisconnected()
        ' Port 0 lets the system pick a free port. This listener stays open to act as the rig
        ' server.
        Dim server As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        server.Start()
        ' A thread-safe queue, so statuses raised on any thread can be collected while the test
        ' thread polls.
        Dim stati As New Collections.Concurrent.ConcurrentQueue(Of String)
        Dim cat As New ClassCATTcp()
        AddHandler cat.StatusChanged, Sub(s) stati.Enqueue(s)
        Try
            cat.Connect("127.0.0.1", CType(server.LocalEndpoint, Net.IPEndPoint).Port, 0)
            Using radio = server.AcceptTcpClient()
                ' the one-off query (refresh 0) ends with the mode request; then the server closes
                Dim letto As String = ""
                Dim buf(1023) As Byte
                Dim n As Integer
                Do
                    ' Data may arrive in pieces, so text is accumulated. Reading stops when the
                    ' client closes (0 bytes) or the mode request appears.
                    n = radio.GetStream().Read(buf, 0, buf.Length)
                    letto &= Text.Encoding.ASCII.GetString(buf, 0, n)
                Loop Until n = 0 OrElse letto.Contains("CmdSendMode")
            End Using
            ' Leaving the Using closed the server's side of the link. The status is awaited for up
            ' to ten seconds.
            Dim fine As Date = Now.AddSeconds(10)
            While Not stati.Contains("1 - Disconnected by server.") And Now < fine
                Threading.Thread.Sleep(20)
            End While
            Assert.Contains("1 - Disconnected by server.", stati)
            Assert.False(cat.IsClientConnectedNow)
        Finally
            ' Disconnect runs in Finally, so the client is stopped even when an assertion fails.
            cat.Disconnect()
            server.Stop()
        End Try
    End Sub
End Class
