Imports System.IO
Imports System.Linq
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>BBlogger's look-ups and uploads through ClassWeb, from a copy of the program's folder, against the
''' stand-in server of stubs/WebServices (started here on a free port of 127.0.0.1, with its data folder).</summary>
Public Class WebTests

    ''' <summary>
    ''' ModuleGlobal is found in the assembly that holds FormBase. Its shared fields and methods are
    ''' then reached only through reflection.
    ''' </summary>
    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    ''' <summary>
    ''' Four folders above the test output is the repository root, which holds stubs/ and out/.
    ''' </summary>
    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>
    ''' Writes one key into a section of the copy's settings file, using the program's own writer.
    ''' </summary>
    Private Shared Sub Scrivi(ByVal sezione As String, ByVal chiave As String, ByVal valore As String)
        Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {sezione, chiave, valore})
    End Sub

    ' Runs prova in a copy of out/BBlogger whose [WebServices] and [QRZ.COM] settings point at the stand-in.
    Private Shared Sub ConServizi(ByVal prova As Action(Of String))
        ' Creating this object copies out/BBlogger and makes the copy the startup folder. The
        ' Finally block disposes it, which deletes the copy.
        Dim programma As New CartellaProgramma()
        Dim cartella As String = programma.Cartella
        ' A free port is taken and released at once, so that the Python service can bind to it.
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim porta As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim stub As String = Path.Combine(Radice, "stubs", "WebServices")
        ' Both paths are quoted, so a folder name with spaces stays a single argument. The data
        ' folder and the port follow the script.
        Dim server As Process = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(stub, "webservices.py") & """ """ & Path.Combine(stub, "data") & """ " & porta) With {.UseShellExecute = False})
        Try
            ' The loop tries to connect up to 50 times, 100 ms apart, so about 5 s. If the service
            ' never answers, the loop still goes on.
            For i As Integer = 1 To 50
                Try
                    Using c As New TcpClient("127.0.0.1", porta)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Next
            Dim base As String = "http://127.0.0.1:" & porta & "/"
            For Each s As String In {"HAMQTH", "EQSL", "INFO"}
                Scrivi("WebServices", s, base & s.ToLower() & "/")
            Next
            Scrivi("QRZ.COM", "LinkToQRZ", base & "qrz/")
            ' the key FormFile's QRZ button asks for with the user's QRZ.com account
            Scrivi("QRZ.COM", "UserQRZ", "IZ0TST")
            Scrivi("QRZ.COM", "PasswordQRZ", "qrzpass")
            ' The key is fetched through ClassWeb only after the user and password lines above
            ' have been written.
            Scrivi("QRZ.COM", "KeyQRZ", ClassWeb.GetKeyQRZCOM())
            prova(cartella)
        Finally
            ' The service is killed and waited for before Dispose deletes the folder that the
            ' service was given.
            server.Kill()
            server.WaitForExit()
            programma.Dispose()
        End Try
    End Sub

    ' The program's state once it has started on a log: BBL from the settings, the log's view (no favourite bands
    ' or modes) with the operator's HamQTH and eQSL accounts.
    Private Shared Sub Avvia(Optional ByVal utenteEqsl As String = "IZ0TST", Optional ByVal passwordEqsl As String = "eqslpass")
        ' Each call creates a new ClassBBlogger, so a second Avvia reads the settings again. The
        ' RAC test relies on this at 232.
        Globale.GetField("BBL").SetValue(Nothing, New ClassBBlogger())
        ' CustomModes gets an empty list, so code that walks the custom modes finds nothing.
        Dim vista As New ClassBBlogger.VISTALOG With {.FAVORITEBANDS = "", .FAVORITEMODES = "", .CustomModes = New ArrayList, .EQSLUSER = utenteEqsl, .EQSLPSW = passwordEqsl}
        vista.VarUser.HAMQTH_USER = "IZ0TST"
        vista.VarUser.HAMQTH_PSW = "hamqthpass"
        Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
    End Sub

    ''' <summary>
    ''' Looks up an instance property, public or not, by name. If no such property exists,
    ''' GetProperty returns Nothing and the call throws.
    ''' </summary>
    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>
    ''' Invokes an instance method, even a private event handler. argomenti must match its
    ''' parameters in number and type.
    ''' </summary>
    Private Shared Sub Chiama(ByVal o As Object, ByVal nome As String, ParamArray argomenti As Object())
        o.GetType().GetMethod(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, argomenti)
    End Sub

    ' The call typed in FormQSO, then Alt+Enter (QRZ.com), Shift+Enter (HamQTH) or the field left: FindDataCall(qrz, hamqth).
    Private Shared Sub Cerca(ByVal f As FormQSO, ByVal nominativo As String, ByVal qrz As Boolean, ByVal hamqth As Boolean)
        Dim campo = Parte(Of TextBox)(f, "TextCall")
        campo.Text = nominativo
        ' Setting Text from code leaves Modified False, so it is set by hand to match a call the
        ' user typed.
        campo.Modified = True
        Chiama(f, "FindDataCall", qrz, hamqth)
    End Sub

    Private Shared Function Attendi(ByVal fatto As Func(Of Boolean)) As Boolean
        ' At most 100 rounds of 100 ms, about 10 s, before the function gives up and returns
        ' False.
        For i As Integer = 1 To 100
            If fatto() Then Return True
            ' the answers come back on this (the windows') thread
            Application.DoEvents()
            Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub CallEnteredInTheQsoWindowIsLookedUpOnQrzAndHamQth()
        ConServizi(Sub(cartella)
                       Avvia()
                       Using f As New FormQSO()
                           f.Show()
                           ' qrz True sends the lookup to QRZ.com; the expected name, QTH and
                           ' locator come from the service's data folder.
                           Cerca(f, "K1ABC", True, False)
                           Assert.Equal("John", Parte(Of TextBox)(f, "TextNameOM").Text)
                           ' The QTH is made of address, city and postcode joined by " , ", with
                           ' the state in brackets.
                           Assert.Equal("12 Main St , Boston , 02108 [ MA ]", Parte(Of TextBox)(f, "TextQth").Text)
                           Assert.Equal("FN42LI", Parte(Of TextBox)(f, "TextLOC").Text)
                           ' The same form is reused, so the fields must be overwritten by the
                           ' HamQTH answer.
                           Cerca(f, "DL1AA", False, True)
                           Assert.Equal("Hans", Parte(Of TextBox)(f, "TextNameOM").Text)
                           Assert.Equal("Hauptstrasse 5 , Muenchen , 80331 [ BY ]", Parte(Of TextBox)(f, "TextQth").Text)
                           Assert.Equal("JN58TD", Parte(Of TextBox)(f, "TextLOC").Text)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub RacCallbookChosenInTheSettingsAnswersNoCdAndQrzFillsTheQso()
        ConServizi(Sub(cartella)
                       Avvia()
                       Dim cd As String = Path.Combine(cartella, "callbook.exe")
                       ' An empty file gives the settings form an existing path for the RAC
                       ' program.
                       File.WriteAllText(cd, "")
                       Using m As New FormMaintenance()
                           m.Show()
                           Parte(Of TextBox)(m, "TextRac").Text = cd
                           Parte(Of CheckBox)(m, "CheckRAC").Checked = True
                           Parte(Of CheckBox)(m, "ChecKQRZ").Checked = True
                           ' The OK handler is called directly, with the form as sender, so that
                           ' the choices are written to the settings file.
                           Chiama(m, "BtnOK_Click", m, EventArgs.Empty)
                       End Using
                       ' "1" stored under Callbook is what the next start reads as
                       ' TipoCallbook.RAC, as checked at 233.
                       Assert.Equal("1", Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"MainConfiguration", "Callbook"}))
                       ' the next start reads the choice; the RAC CD is not there, so the call is taken from QRZ.com
                       Avvia()
                       Assert.Equal(ClassBBlogger.TipoCallbook.RAC, CType(Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger).OptCallbook)
                       Using m As New FormMaintenance()
                           m.Show()
                           Assert.True(Parte(Of CheckBox)(m, "CheckRAC").Checked)
                           Assert.Equal(cd, Parte(Of TextBox)(m, "TextRac").Text)
                       End Using
                       Using f As New FormQSO()
                           f.Show()
                           Cerca(f, "F5XYZ", False, False)
                           Assert.Equal("Pierre", Parte(Of TextBox)(f, "TextNameOM").Text)
                           Assert.Equal("3 rue de la Paix , Paris , 75002", Parte(Of TextBox)(f, "TextQth").Text)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub QsoUploadedToEqslReachesTheInboxThatFormFileDownloads()
        ConServizi(Sub(cartella)
                       ' The wrong password must give ERRORE. The second Avvia uses the default
                       ' password eqslpass, and the same QSO must then give INVIATO.
                       Avvia("DL1AA", "wrong")
                       Dim q As New ClassBBlogger.QSOLOG With {.CALLSIGN = "IZ0TST", .MYCALL = "DL1AA", .DATAUTC_ON = New Date(2024, 6, 1, 12, 0, 0), .BANDA = "20M", .MODO = "SSB"}
                       Assert.Equal(invioRet.ERRORE, ClassWeb.InvioDatiEQSL(q, "TNX 73", False))
                       Avvia("DL1AA")
                       Assert.Equal(invioRet.INVIATO, ClassWeb.InvioDatiEQSL(q, "TNX 73", False))
                       ' IZ0TST's download in the import window, into its eQSL folder
                       Avvia()
                       Dim domanda As String = Nothing
                       Using f As New FormFile(), t As New Windows.Forms.Timer With {.Interval = 100}
                           ' the question whether to import the file downloaded (its buttons) is noted and answered No
                           AddHandler t.Tick, Sub()
                                                  For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                                      domanda = m.Controls.Cast(Of Control)().Aggregate("", Function(a, c) a & c.Text)
                                                      m.Close()
                                                  Next
                                              End Sub
                           t.Start()
                           f.Show()
                           Parte(Of TextBox)(f, "TextUserEqsl").Text = "IZ0TST"
                           Parte(Of TextBox)(f, "TextPwEqsl").Text = "eqslpass"
                           ' The download folder lies inside the copy, so Dispose removes what is
                           ' downloaded.
                           Parte(Of TextBox)(f, "TextPatheQslDL").Text = cartella & "\DownloadFile\"
                           Chiama(f, "Btndownloadeqsl_Click", f, EventArgs.Empty)
                           ' Attendi keeps pumping messages, so the timer can answer the question
                           ' raised by the download.
                           Assert.True(Attendi(Function() domanda IsNot Nothing))
                           Assert.Equal("YesNo", domanda)
                           ' the file downloaded under the name the service gave, offered for the import
                           Dim adi As String = Parte(Of TextBox)(f, "TextPathImport").Text
                           ' The downloaded record carries the message and the sender's call
                           ' DL1AA, from the QSO sent above.
                           Assert.Contains("<QSLMSG:6>TNX 73 <CALL:5>DL1AA", File.ReadAllText(adi))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub StartNoticeIsAnsweredWithTheUpdateList()
        ConServizi(Sub(cartella)
                       Avvia()
                       Dim bbl As ClassBBlogger = CType(Globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
                       Dim lista As String = Nothing
                       ' UpdateInfo hands over the update list as text. The handler only keeps it.
                       AddHandler bbl.UpdateInfo, Sub(a) lista = a
                       ' The send is asynchronous, so the answer is waited for by pumping messages
                       ' in Attendi.
                       ClassWeb.SendAsynkInfo("Start program" & vbCrLf & "IZ0TST")
                       Assert.True(Attendi(Function() lista IsNot Nothing))
                       ' Each line of the list has the form <NAME>yyyymmdd< followed by CRLF.
                       Assert.Contains("<DXCC>20240101<" & vbCrLf, lista)
                   End Sub)
    End Sub
End Class
