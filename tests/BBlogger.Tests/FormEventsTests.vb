Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tests.Copia

''' <summary>Events raised through their forms, as a user's click raises them, and their handlers' effects.</summary>
Public Class FormEventsTests

    <Fact>
    Public Sub QrzLogButtonOfTheQsoWindowUploadsTheQsoAndTurnsGreen()
        Using c As New Copia(), servizio As New HttpListener()
            ' Binding to port 0 and stopping at once yields a free port for the HTTP listener.
            Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Dim porta = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Dim indirizzo = "http://127.0.0.1:" & porta & "/qrzlog/"
            ' The QRZLog address is written to the ini file, so the upload goes to this local
            ' listener.
            Ini("WebServices", "QRZLOG", indirizzo)
            servizio.Prefixes.Add(indirizzo)
            servizio.Start()
            Dim richiesta As String = Nothing
            ' The task answers exactly one request, with a success result and a log ID, and keeps
            ' the request body for the assertions.
            Dim risposta = Threading.Tasks.Task.Run(Sub()
                                                         Dim x = servizio.GetContext()
                                                         richiesta = New StreamReader(x.Request.InputStream).ReadToEnd()
                                                         Dim b = Text.Encoding.ASCII.GetBytes("RESULT=OK&LOGID=1")
                                                         x.Response.OutputStream.Write(b, 0, b.Length)
                                                         x.Response.Close()
                                                     End Sub)
            ' a QSO of the log, opened for editing (as the log's search opens it) with the operator's QRZLog account
            Dim vista = c.ApriLog()
            ' The account name is set on the log's view, and the view is then made global so the
            ' QSO window reads it.
            vista.ENZOUSER = "IK0TST-1"
            Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
            Dim q As New ClassBBlogger.QSOLOG
            ' ClearQSO fills in the defaults from the view before the QSO's own fields are set.
            c.Bbl.ClearQSO(q, vista)
            q.CALLSIGN = "DL1ABC" : q.DXCC = "Fed. Rep. of Germany" : q.DATAUTC_ON = #5/1/2024 10:00# : q.DATAUTC_OFF = q.DATAUTC_ON.AddMinutes(1) : q.BANDA = "20M" : q.MODO = "SSB"
            Assert.Equal(ClassBBlogger.SqlState.ExecSqlOK, c.Bbl.WriteNewQso(q, False, False))
            Using f As New FormQSO With {.IDqso = q.ID}
                f.Show()
                Dim bottone = Parte(Of Button)(f, "BtnEnzoLog")
                RispondendoSi(Sub() bottone.PerformClick())
                Assert.True(risposta.Wait(10000))
                Assert.Contains("ACTION=INSERT", richiesta)
                Assert.Contains("DL1ABC", richiesta)
                ' Lime is the button's colour after a successful upload.
                Assert.Equal(Drawing.Color.Lime, bottone.BackColor)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FieldClickedOnTheLabelLayoutIsShownInThePositionEditors()
        Using c As New Copia()
            Globale.GetField("VistaLogOM").SetValue(Nothing, c.ApriLog())
            Using f As New FormEtichette()
                f.Show()
                Dim campo = Parte(Of Label)(Parte(Of UClabelCustom)(f, "labelTemplate"), "LblQslYourcall")
                ' Solleva raises Click through the protected OnClick method, as a user's click
                ' does.
                Solleva(campo, "OnClick", EventArgs.Empty)
                Assert.Equal("LblQslYourcall", Parte(Of Label)(f, "LblObject").Text)
                ' The X editor shows the clicked label's Left as a decimal.
                Assert.Equal(CDec(campo.Left), Parte(Of NumericUpDown)(f, "Xvalue").Value)
            End Using
        End Using
    End Sub
End Class
