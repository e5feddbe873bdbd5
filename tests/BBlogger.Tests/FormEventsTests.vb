Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tests.Copia

''' <summary>Events of issue 9 raised through their forms, as a user's click raises them, and their handlers' effects.</summary>
Public Class FormEventsTests

    <Fact>
    Public Sub SatListButtonOfTheSettingsMakesTheListFileAndOpensIt()
        Using c As New Copia()
            Dim lista = Path.Combine(c.Cartella, "Satlist.txt")
            File.Delete(lista)
            Using m As New FormMaintenance()
                m.Show()
                Try
                    Parte(Of Button)(m, "btnSatList").PerformClick()
                Catch ex As System.ComponentModel.Win32Exception
                    ' Mono 6.8 opens no document through the desktop (Process.Start of a text file): "Access denied"
                End Try
            End Using
            Assert.True(File.Exists(lista))
        End Using
    End Sub

    <Fact>
    Public Sub QrzLogButtonOfTheQsoWindowUploadsTheQsoAndTurnsGreen()
        Using c As New Copia(), servizio As New HttpListener()
            Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Dim porta = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Dim indirizzo = "http://127.0.0.1:" & porta & "/qrzlog/"
            Ini("WebServices", "QRZLOG", indirizzo)
            servizio.Prefixes.Add(indirizzo)
            servizio.Start()
            Dim richiesta As String = Nothing
            Dim risposta = Threading.Tasks.Task.Run(Sub()
                                                         Dim x = servizio.GetContext()
                                                         richiesta = New StreamReader(x.Request.InputStream).ReadToEnd()
                                                         Dim b = Text.Encoding.ASCII.GetBytes("RESULT=OK&LOGID=1")
                                                         x.Response.OutputStream.Write(b, 0, b.Length)
                                                         x.Response.Close()
                                                     End Sub)
            Using f As New FormQSO()
                f.Show()
                Dim campo = Parte(Of TextBox)(f, "TextCall")
                campo.Text = "DL1ABC"
                f.GetType().GetMethod("FindDataCall", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {False, False})
                Dim bottone = Parte(Of Button)(f, "BtnEnzoLog")
                RispondendoSi(Sub() bottone.PerformClick())
                Assert.True(risposta.Wait(10000))
                Assert.Contains("ACTION=INSERT", richiesta)
                Assert.Equal(Drawing.Color.Lime, bottone.BackColor)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FieldClickedOnTheLabelLayoutIsShownInThePositionEditors()
        Using c As New Copia()
            Dim bbl = CType(Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
            bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "", "")
            Globale.GetField("VistaLogOM").SetValue(Nothing, bbl.GetMyVistaData("TestLog"))
            Using f As New FormEtichette()
                f.Show()
                Dim campo = Parte(Of Label)(Parte(Of UClabelCustom)(f, "labelTemplate"), "LblQslYourcall")
                Solleva(campo, "OnClick", EventArgs.Empty)
                Assert.Equal("LblQslYourcall", Parte(Of Label)(f, "LblObject").Text)
                Assert.Equal(CDec(campo.Left), Parte(Of NumericUpDown)(f, "Xvalue").Value)
            End Using
        End Using
    End Sub
End Class
