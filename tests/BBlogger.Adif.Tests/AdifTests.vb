Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The file jobs of the File Manager (FormFile) and the spreadsheet export, on a first-run copy of the program.</summary>
Public Class AdifTests

    <Fact>
    Public Sub AdifImportAddsTheFileQsosToTheOpenLogWithTheirDxcc()
        Using p As New Programma
            Using f = p.Importa()
                Dim q = p.Qso()
                Assert.Equal({"DL1AB", "F5XYZ", "JA1XYZ"}, q.Rows.Cast(Of DataRow).Select(Function(r) r("callsign").ToString))
                Assert.Equal({"230", "227", "339"}, q.Rows.Cast(Of DataRow).Select(Function(r) r("codedxcc").ToString))
                ' the submode of the file is the QSO's mode
                Assert.Equal("FT4", q.Rows(2)("modo").ToString)
                ' a QSO already in the log: with "Check QSLr" only its received QSL is taken
                Dim adif = Path.Combine(p.Cartella, "FilesAdif", "qslr.adi")
                File.WriteAllText(adif, "<EOH><CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <QSL_RCVD:1>Y <EOR>")
                Programma.Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 0
                Programma.Parte(Of CheckBox)(f, "CheckQslr").Checked = True
                Programma.Parte(Of TextBox)(f, "TextPathImport").Text = adif
                Programma.Parte(Of Button)(f, "BtnImportAdif").PerformClick()
                Assert.Equal(3, p.Qso().Rows.Count)
                Assert.Equal("Y", p.BBL.TabellaParametri("SELECT qslr FROM mylog WHERE callsign=?", "DL1AB").Rows(0)(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GenericExportWritesTheQsosWithoutPaperQslSent()
        Using p As New Programma
            Using f = p.Importa()
                Assert.Equal({"F5XYZ", "JA1XYZ"}, p.Esporta(f, 0, 0))
                ' all QSOs within a date range
                Programma.Parte(Of CheckBox)(f, "CheckDate").Checked = True
                Programma.Parte(Of DateTimePicker)(f, "MinDate").Value = #1/15/2023#
                Programma.Parte(Of DateTimePicker)(f, "TimeMin").Value = #1/1/2023 12:31:00#
                Programma.Parte(Of DateTimePicker)(f, "MaxDate").Value = #1/17/2023#
                Programma.Parte(Of DateTimePicker)(f, "TimeMax").Value = #1/1/2023 06:59:00#
                Assert.Equal({"F5XYZ"}, p.Esporta(f, 0, 1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LotwExportLeavesOutTheQsosSentToLotw()
        Using p As New Programma
            Using f = p.Importa()
                p.BBL.UpdateEqslLotwSentChange(CInt(p.Qso().Rows(2)("id")), "", "Y")
                Assert.Equal({"DL1AB", "F5XYZ"}, p.Esporta(f, 2, 0))
                Assert.Equal({"DL1AB", "F5XYZ", "JA1XYZ"}, p.Esporta(f, 2, 1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HrdLogExportLeavesOutTheQsosSentToHrdLog()
        Using p As New Programma
            Using f = p.Importa()
                p.BBL.UpdateLogOnLine(CInt(p.Qso().Rows(0)("id")), "HRDLOG")
                Assert.Equal({"F5XYZ", "JA1XYZ"}, p.Esporta(f, 3, 0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EqslExportLeavesOutTheQsosSentToEqsl()
        Using p As New Programma
            Using f = p.Importa()
                p.BBL.UpdateEqslLotwSentChange(CInt(p.Qso().Rows(1)("id")), "Y", "")
                Assert.Equal({"DL1AB", "JA1XYZ"}, p.Esporta(f, 1, 0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LogGridExportWritesTheSelectedQsos()
        Using p As New Programma
            p.Importa().Dispose()
            Dim file = Path.Combine(p.Cartella, "FilesAdif", "scelti.adi")
            Using m As New MenuExportAdif With {.ListOfId = New ArrayList From {p.Qso().Rows(0)("id"), p.Qso().Rows(2)("id")}}
                m.Show()
                Programma.Parte(Of TextBox)(m, "TextPathExport").Text = file
                Programma.Parte(Of Button)(m, "BtnExportAdif").PerformClick()
            End Using
            Assert.Equal({"<CALL:5>DL1AB", "<CALL:6>JA1XYZ"}, IO.File.ReadAllLines(file).Where(Function(r) r.StartsWith("<CALL:")))
        End Using
    End Sub

    <Fact>
    Public Sub LotwUploadFileListsTheQsosNotYetSent()
        Using p As New Programma
            p.Importa().Dispose()
            p.BBL.UpdateEqslLotwSentChange(CInt(p.Qso().Rows(0)("id")), "", "Y")
            Dim ids As New ArrayList
            Dim file = Path.Combine(p.Cartella, "FilesAdif", "LOTWUpload.adi")
            p.BBL.CreateLogAdifLOTW("", ids, file, ClassBBlogger.EsportAdif.LOTW_NOT_SENT)
            Assert.Equal({"U2", "U3"}, ids.Cast(Of String))
            Assert.Equal(2, IO.File.ReadAllLines(file).Count(Function(r) r = "<EOR>"))
        End Using
    End Sub

    ''' <summary>The QSL manager's grid of QSLs not sent, exported to the spreadsheet of the chosen office suite.</summary>
    Private Shared Function Foglio(ByVal documenti As ClassBBlogger.DOCUMENTI) As String()
        Using p As New Programma
            p.Importa().Dispose()
            p.BBL.OptDocuments = documenti
            Dim cartella = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BBlogger export")
            Directory.CreateDirectory(cartella)
            Dim prima = Directory.GetFiles(cartella)
            Using q As New FormQslMan
                q.Show()
                Programma.Parte(Of ToolStripButton)(q, "ToolQslNotSent").PerformClick()
                Programma.Parte(Of ToolStripButton)(q, "BtnPrint").PerformClick()
            End Using
            Dim nuovo As String = Nothing
            For i = 1 To 50
                nuovo = Directory.GetFiles(cartella).Except(prima).FirstOrDefault()
                If nuovo IsNot Nothing AndAlso New FileInfo(nuovo).Length > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim righe = File.ReadAllLines(nuovo)
            File.Delete(nuovo)
            Return righe
        End Using
    End Function

    <Fact>
    Public Sub ExcelExportWritesTheGridCells()
        Dim righe = Foglio(ClassBBlogger.DOCUMENTI.MS)
        ' headers on row 2, the two QSOs not sent from row 3
        Assert.StartsWith("CALLSIGN;", righe(1))
        Assert.Equal(4, righe.Length)
        Assert.StartsWith("JA1XYZ; 17-01-2023 ;07:00;JAPAN;FT4;15m;", righe(2))
        Assert.StartsWith("F5XYZ; 16-01-2023 ;08:30;FRANCE;CW;40m;", righe(3))
    End Sub

    <Fact>
    Public Sub CalcExportWritesTheGridCells()
        Dim righe = Foglio(ClassBBlogger.DOCUMENTI.OOP)
        Assert.StartsWith("CALLSIGN;", righe(1))
        Assert.Equal(4, righe.Length)
        Assert.StartsWith("JA1XYZ;17-01-2023;07:00;JAPAN;FT4;15m;", righe(2))
        Assert.StartsWith("F5XYZ;16-01-2023;08:30;FRANCE;CW;40m;", righe(3))
    End Sub
End Class
