Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

' The QARTest interface: contest QSOs sent as UDP datagrams become QSOs of the open log.
Partial Public Class QsoTests

    ''' <summary>
    ''' Two datagrams are sent, one on band 14 in USB and one on band 7 in CW. The log must store
    ''' 20m/SSB and 40m/CW.
    ''' </summary>
    <Fact>
    Public Sub TwoQarTestDatagramsBecomeQsosOnTheirBands()
        Using l As New LogAperto(), f As New FormQARTest()
            f.Show()
            ' a free port of this machine in place of the shipped one
            Dim porta As Integer
            ' UdpClient(0) binds an OS-chosen port. The port is read back and released so the form
            ' can bind it.
            Using u As New UdpClient(0)
                porta = CType(u.Client.LocalEndPoint, IPEndPoint).Port
            End Using
            Parte(Of TextBox)(f, "txtPort").Text = porta.ToString()
            ' Start makes the form listen on the port typed in txtPort.
            Parte(Of Button)(f, "btnStart").PerformClick()
            Using u As New UdpClient()
                For Each q In {New String() {"DL1ABC", "14", "1420000", "USB"}, New String() {"OE1XYZ", "7", "702500", "CW"}}
                    ' Each datagram is one contactinfo XML document. The timestamps are five
                    ' minutes apart, so the two contacts differ in time as well as call.
                    Dim xml = $"<contactinfo><contestname>TEST</contestname><timestamp>2024-05-01 10:0{If(q(0) = "DL1ABC", 0, 5)}:00</timestamp><band>{q(1)}</band><txfreq>{q(2)}</txfreq><mode>{q(3)}</mode><call>{q(0)}</call><snt>59</snt><rcv>59</rcv><exch1>001</exch1><exch2></exch2><exch3></exch3><Operator></Operator></contactinfo>"
                    Dim b = Encoding.UTF8.GetBytes(xml)
                    u.Send(b, b.Length, "127.0.0.1", porta)
                Next
            End Using
            ' Datagrams are handled asynchronously, so the test waits up to 30 seconds until both
            ' QSOs are in the log.
            Attendi(Function() l.Qso("DL1ABC").Rows.Count = 1 AndAlso l.Qso("OE1XYZ").Rows.Count = 1, 30)
            ' the window's messages of the last QSO shown before the interface stops
            Attendi(Function() False, 3)
            ' Clicking the same button again stops the interface.
            Parte(Of Button)(f, "btnStart").PerformClick()
            Dim a = l.Qso("DL1ABC"), b40 = l.Qso("OE1XYZ")
            Assert.Equal(1, a.Rows.Count)
            Assert.Equal("20m", CStr(a.Rows(0)("BANDA")))
            ' The USB mode of the datagram is stored as SSB.
            Assert.Equal("SSB", CStr(a.Rows(0)("MODO")))
            Assert.Equal(1, b40.Rows.Count)
            Assert.Equal("40m", CStr(b40.Rows(0)("BANDA")))
            Assert.Equal("CW", CStr(b40.Rows(0)("MODO")))
        End Using
    End Sub

    ''' <summary>
    ''' A socket bound to port 0 with ExclusiveAddressUse holds an OS-chosen port that the form
    ''' cannot share.
    ''' </summary>
    <Fact>
    Public Sub StartOnAPortInUseLeavesTheInterfaceStopped()
        ' another program already holds the port, sharing it with none (Mono's own sockets share)
        Using l As New LogAperto(), f As New FormQARTest(), altro As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp) With {.ExclusiveAddressUse = True}
            altro.Bind(New IPEndPoint(IPAddress.Any, 0))
            f.Show()
            Parte(Of TextBox)(f, "txtPort").Text = CType(altro.LocalEndPoint, IPEndPoint).Port.ToString()
            Dim avvio = Parte(Of Button)(f, "btnStart")
            Dim testo = avvio.Text
            ' A failed start must leave the button's text as it was and the port box enabled, the
            ' look of a stopped interface.
            avvio.PerformClick()
            Assert.Equal(testo, avvio.Text)
            Assert.True(Parte(Of TextBox)(f, "txtPort").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The failed start comes first. Then the full load runs on a free port, and the datagram sent
    ''' meanwhile must show in the form's grid.
    ''' </summary>
    <Fact>
    Public Sub FullLoadAfterAFailedStartBuffersTheDatagrams()
        Using l As New LogAperto(), f As New FormQARTest()
            f.Show()
            ' Start on a port that another program holds, then a full load on a free port
            Using altro As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp) With {.ExclusiveAddressUse = True}
                altro.Bind(New IPEndPoint(IPAddress.Any, 0))
                Parte(Of TextBox)(f, "txtPort").Text = CType(altro.LocalEndPoint, IPEndPoint).Port.ToString()
                Parte(Of Button)(f, "btnStart").PerformClick()
            End Using
            Dim porta As Integer
            Using u As New UdpClient(0)
                porta = CType(u.Client.LocalEndPoint, IPEndPoint).Port
            End Using
            Parte(Of TextBox)(f, "txtPort").Text = porta.ToString()
            Dim tutto = Parte(Of Button)(f, "btnCaricaTutto")
            ' The first click starts the full load on the free port. The second click, after three
            ' seconds of message pumping, comes before the grid is checked for the call.
            tutto.PerformClick()
            Using u As New UdpClient()
                Dim b = Encoding.UTF8.GetBytes("<contactinfo><contestname>TEST</contestname><timestamp>2024-05-01 10:00:00</timestamp><band>14</band><txfreq>1420000</txfreq><mode>USB</mode><call>DL1ABC</call><snt>59</snt><rcv>59</rcv><exch1>001</exch1><exch2></exch2><exch3></exch3><Operator></Operator></contactinfo>")
                u.Send(b, b.Length, "127.0.0.1", porta)
            End Using
            Attendi(Function() False, 3)
            tutto.PerformClick()
            Dim griglia = Parte(Of DataGridView)(f, "grdView1")
            Assert.Contains(griglia.Rows.Cast(Of DataGridViewRow)(), Function(r) CStr(r.Cells("Callsign").Value) = "DL1ABC")
        End Using
    End Sub
End Class
