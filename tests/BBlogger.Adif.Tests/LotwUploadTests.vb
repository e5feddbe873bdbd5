Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The File Manager's LoTW upload (Start UpLoad) through the TQSL stand-in, tqsl.exe beside the tests.</summary>
Public Class LotwUploadTests

    <Fact>
    Public Sub LotwUploadSignsTheQsosNotSentAndMarksThemSentOnYes()
        Using p As New Programma
            Dim calls = {"DL1AB", "F5XYZ", "JA1XYZ", "K1ABC", "G4ABC", "EA3XYZ"}
            Dim adif = Path.Combine(p.Cartella, "FilesAdif", "sei.adi")
            File.WriteAllText(adif, "<EOH>" & String.Concat(calls.Select(Function(c, i) $"<CALL:{c.Length}>{c} <QSO_DATE:8>2023011{i} <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <EOR>")))
            Using f As New FormFile
                f.Show()
                Programma.Parte(Of TextBox)(f, "TextPathImport").Text = adif
                Programma.Parte(Of Button)(f, "BtnImportAdif").PerformClick()
            End Using
            Dim tq8 = Path.Combine(p.Cartella, "FilesAdif", "LOTWUpload_" & Now.ToString("yyyyMMdd") & ".tq8")
            Dim inviati = Function() p.BBL.TabellaParametri("SELECT count(*) FROM eqsl WHERE lotwqsls=?", "Y").Rows(0)(0)
            ' no station location: TQSL writes nothing, the program says so and marks nothing
            Dim testi = Invia(p, "")
            Assert.Equal({"6 Qso exported", p.BBL.GetResource("LoTWNoTQ8").Replace("\n", Environment.NewLine)}, {testi(0).Substring(0, 14), testi(1)})
            Assert.False(File.Exists(tq8))
            Assert.Equal(0L, inviati())
            ' the six QSOs signed for the station location; Yes marks them sent
            testi = Invia(p, "Home QTH")
            Assert.Single(testi, Function(t) t.EndsWith(Path.GetFileName(tq8)))
            Dim firmato = File.ReadAllText(tq8)
            Assert.StartsWith("<STATION_LOCATION:8>Home QTH", firmato)
            Assert.Equal(calls, Regex.Matches(firmato, "<CALL:\d+>(\w+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
            Assert.Equal(6L, inviati())
            ' again, QSOs not sent: none left, so no file and no TQSL run
            File.Delete(tq8)
            Assert.Empty(Invia(p, "Home QTH"))
            Assert.False(File.Exists(tq8))
            Assert.False(File.Exists(Path.ChangeExtension(tq8, ".adi")))
        End Using
    End Sub

    ''' <summary>Start UpLoad in a new File Manager for the user's TQSL station location given; the texts of the message boxes, each answered Yes.</summary>
    Private Shared Function Invia(ByVal p As Programma, ByVal stazione As String) As List(Of String)
        p.BBL.ExecSqlParametri("UPDATE tabellauser SET lotwuser=?, lotwpsw=?, tqslpw=?, tqslstation=? WHERE mycall=?", "IK0TST", "lotwpass", "tqslpw", stazione, "IK0TST")
        p.Testi.Clear()
        Using f As New FormFile
            f.Show()
            Programma.Parte(Of TextBox)(f, "TextPathTQSL").Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tqsl.exe")
            Dim schede = Programma.Parte(Of TabControl)(f, "TabControl1")
            schede.SelectedIndex = 3
            Programma.Parte(Of Button)(f, "BtnUploadLotw").PerformClick()
            Dim fine = Now.AddSeconds(30)
            Do Until schede.Enabled OrElse Now > fine
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Return p.Testi.ToList()
    End Function
End Class
