Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

' The uploads of the QSOs saved in the open log to HRDLog, ClubLog and QRZLog with the operator's accounts, the eQSL cards,
' against the stand-in server of stubs/WebServices (started here on a free port of 127.0.0.1, with its data folder).
Partial Public Class QsoTests

    ''' <summary>
    ''' Runs prova while the Python web services script listens on a free loopback port, with every
    ''' service URL in the INI pointed at it. The server is always killed afterwards.
    ''' </summary>
    Private Shared Sub ConServizi(ByVal prova As Action)
        ' Port 0 makes the OS choose a free port. The listener is stopped at once so the Python
        ' server can bind that same number.
        Dim t As New TcpListener(Net.IPAddress.Loopback, 0)
        t.Start()
        Dim porta As Integer = CType(t.LocalEndpoint, Net.IPEndPoint).Port
        t.Stop()
        ' The script folder is found four levels above the test output folder. Its data folder
        ' goes as the first argument and the port as the second.
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "WebServices"))
        Dim server As Process = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(stub, "webservices.py") & """ """ & Path.Combine(stub, "data") & """ " & porta) With {.UseShellExecute = False})
        Try
            ' Waits up to 10 seconds for a TCP connect to succeed. A SocketException means the
            ' server is not listening yet.
            Attendi(Function()
                        Try
                            Using c As New TcpClient("127.0.0.1", porta)
                            End Using
                            Return True
                        Catch ex As SocketException
                            Return False
                        End Try
                    End Function, 10)
            ' Each service's INI key gets a URL on the local server whose path is its lowercased
            ' name, for example /hrdlog/ for HRDLOG.
            For Each s As String In {"HRDLOG", "CLUBLOG", "QRZLOG", "EQSL"}
                Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"WebServices", s, "http://127.0.0.1:" & porta & "/" & s.ToLower() & "/"})
            Next
            prova()
        Finally
            ' Kill and WaitForExit sit in Finally, so a failing test still leaves no server
            ' process holding the port.
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    ' The operator's accounts as FormOM stores them, the log's uploads as FormLog sets them, then the log's data read again.
    Private Shared Sub Account(ByVal l As LogAperto, ByVal codiceHrd As String, ByVal chiaveQrz As String, ByVal passwordClub As String)
        ' Fills the operator's HRDLog code, QRZLog key and ClubLog mail and password. The tests
        ' pass wrong or right values to decide whether the server accepts the upload.
        l.Bbl.ExecSqlParametri("UPDATE tabellauser SET CodeHRDNet=?, ENZOUSER=?, clublogmail=?, clublogpsw=? WHERE MYCALL=?", codiceHrd, chiaveQrz, "iz0tst@example.org", passwordClub, "IK0TST")
        ' Y turns on all three uploads for the test log.
        l.Bbl.ExecSqlParametri("UPDATE viste SET HRDLOG=?, ENZOLOG=?, CLUBLOG=? WHERE LOGNAME=?", "Y", "Y", "Y", "TestLog")
        ' The global view is read again from the database, so it carries the flags just changed.
        Globale.GetField("VistaLogOM").SetValue(Nothing, l.Bbl.GetMyVistaData("TestLog"))
    End Sub

    ''' <summary>
    ''' STATE and ENZOPSW are set directly in the table. The form is then saved without any password
    ''' being typed, and the stored ENZOPSW must come back unchanged.
    ''' </summary>
    <Fact>
    Public Sub OperatorDataSavedAgainKeepsTheStoredQrzLogPassword()
        Using l As New LogAperto()
            l.Bbl.ExecSqlParametri("UPDATE tabellauser SET STATE=?, ENZOPSW=? WHERE MYCALL=?", "ITALY", "qrzpass", "IK0TST")
            Dim om As New FormOM
            om.OMuser.MYCALL = "IK0TST"
            om.Show()
            Durante(Sub() Parte(Of Button)(om, "Btnsave").PerformClick())
            Assert.Equal("qrzpass", CStr(l.Bbl.TabellaParametri("SELECT ENZOPSW FROM tabellauser WHERE MYCALL=?", "IK0TST").Rows(0)(0)))
        End Using
    End Sub

    ' The marks of the uploads in the QSO's eqsl row, as the "not sent" exports read them.
    Private Shared Function Segnati(ByVal l As LogAperto, ByVal callsign As String) As String()
        ' The LEFT JOIN keeps the QSO even without an eqsl row. The missing marks are then DBNull,
        ' which ToString turns into "", in the order hrdnet, enzolog, clublog.
        Return l.Bbl.TabellaParametri("SELECT eqsl.hrdnet, eqsl.enzolog, eqsl.clublog FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.ID WHERE mylog.CALLSIGN=?", callsign).Rows(0).ItemArray.Select(Function(v) v.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' The first QSO is saved with wrong credentials and the second with right ones, each through
    ''' the QSO window's save.
    ''' </summary>
    <Fact>
    Public Sub QsoSavedIsUploadedWithTheOperatorsKeysAndMarkedOnlyWhenTheServiceTakesIt()
        Using l As New LogAperto()
            ConServizi(Sub()
                           Dim tasti = {"BtnHrdNet", "BtnEnzoLog", "BtnClubLog"}
                           Account(l, "wrong", "AB12-0000-0000-0000", "wrong")
                           Dim f = l.Logga("DL1ABC")
                           ' A Lime button means that service took the QSO. With the wrong keys,
                           ' none of the three turns Lime.
                           Assert.Equal({False, False, False}, tasti.Select(Function(b) Parte(Of Button)(f, b).BackColor = Drawing.Color.Lime))
                           f.Close()
                           Account(l, "hrdcode", "AB12-CD34-EF56-7890", "clubpass")
                           f = l.Logga("OE1XYZ")
                           Assert.Equal({True, True, True}, tasti.Select(Function(b) Parte(Of Button)(f, b).BackColor = Drawing.Color.Lime))
                           f.Close()
                           ' The rejected QSO has no marks, while the accepted one has Y for all
                           ' three services.
                           Assert.Equal({"", "", ""}, Segnati(l, "DL1ABC"))
                           Assert.Equal({"Y", "Y", "Y"}, Segnati(l, "OE1XYZ"))
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub QsoSentAgainToQrzLogOrHrdLogIsADuplicateRecordedUnderEnzoLogAndHrdNet()
        Using l As New LogAperto()
            ConServizi(Sub()
                           ' The ClubLog password is left empty, so only HRDLog and QRZLog are
                           ' sent here.
                           Account(l, "hrdcode", "AB12-CD34-EF56-7890", "")
                           l.Logga("OE1XYZ").Close()
                           Dim id = CInt(l.Qso("OE1XYZ").Rows(0)("ID"))
                           ' the QSO the services hold, not marked sent in the log
                           l.Bbl.ExecSqlParametri("UPDATE eqsl SET hrdnet=NULL, enzolog=NULL WHERE eid=?", id)
                           Seleziona(l.Griglia, "OE1XYZ")
                           l.Logger.ModificaQSO()
                           Dim f = Application.OpenForms("FormQSO")
                           ' QRZLog's and HRDLog's buttons: Yes to the question, then the warning of the duplicate
                           Durante(Sub() Chiama(f, "BtnAlravioLog_Click", f, EventArgs.Empty))
                           Durante(Sub() Chiama(f, "BtnHrdNet_Click", f, EventArgs.Empty))
                           ' The duplicate still records Y under enzolog and hrdnet, while clublog
                           ' stays empty.
                           Assert.Equal({"Y", "Y", ""}, Segnati(l, "OE1XYZ"))
                           f.Close()
                       End Sub)
        End Using
    End Sub
    <Fact>
    Public Sub EqslCardOfAQsoInTheInboxFileIsDownloadedIntoTheQslImages()
        Using l As New LogAperto()
            ConServizi(Sub()
                           ' The view is copied out of the global field, given the eQSL user,
                           ' password and FT8 as a custom mode, then written back.
                           Dim vista = CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG)
                           vista.EQSLUSER = "IZ0TST"
                           vista.EQSLPSW = "eqslpass"
                           vista.CustomModes = New ArrayList From {"FT8"}
                           Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
                           Dim q As New ClassBBlogger.QSOLOG
                           l.Bbl.ClearQSO(q, vista)
                           ' The start time, band and mode match the inbox record's QSO_DATE,
                           ' TIME_ON, BAND and MODE, so the card can be tied to this QSO.
                           q.CALLSIGN = "DL1AA" : q.DATAUTC_ON = #1/2/2024 10:15# : q.DATAUTC_OFF = q.DATAUTC_ON.AddMinutes(1) : q.BANDA = "20m" : q.MODO = "FT8"
                           l.Bbl.WriteNewQso(q, False, False)
                           ' the inbox file eQSL built for IZ0TST, with the card of that QSO
                           Dim adi = Path.Combine(l.Cartella, "inbox.adi")
                           ' Each ADIF tag's length prefix must equal its value's length, for
                           ' example <CALL:5> for a five-character call.
                           File.WriteAllText(adi, "ADIF 3 Export from eQSL.cc" & vbCrLf & "<PROGRAMID:4>eQSL <EOH>" & vbCrLf & "<CALL:5>DL1AA <QSO_DATE:8>20240102 <TIME_ON:4>1015 <BAND:3>20M <MODE:3>FT8 <QSLRDATE:8>20240105 <EOR>" & vbCrLf)
                           ' Durante answers any message box the import raises.
                           Durante(Sub() l.Bbl.ImportImageFromAdifEQSL(adi, 0))
                           ' The downloaded card is stored in QslImage, named after the QSO's ID
                           ' followed by _F.png.
                           Assert.Single(Directory.GetFiles(Path.Combine(l.Cartella, "QslImage"), q.ID & "_F.png"))
                       End Sub)
        End Using
    End Sub
End Class
