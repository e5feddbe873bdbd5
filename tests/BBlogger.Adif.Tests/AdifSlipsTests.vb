Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The File Manager's ADIF import and the log grid's ADIF export menu, on files that once went wrong.</summary>
Public Class AdifSlipsTests

    ''' <summary>
    ''' Imports as a user would: the text becomes a file in the test program's FilesAdif folder, its
    ''' path goes into FormFile's import box and the import button is clicked. The form is disposed
    ''' before the caller checks the log.
    ''' </summary>
    Private Shared Sub Importa(ByVal p As Programma, ByVal nome As String, ByVal testo As String)
        Dim adif = Path.Combine(p.Cartella, "FilesAdif", nome)
        File.WriteAllText(adif, testo)
        Using f As New FormFile
            f.Show()
            Programma.Parte(Of TextBox)(f, "TextPathImport").Text = adif
            Programma.Parte(Of Button)(f, "BtnImportAdif").PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub ImportRefusesLotwReportsKeepsEveryGoodRecordAndExportMenuPicksLotwByItsText()
        Using p As New Programma
            ' a LoTW report is refused by the generic import
            Importa(p, "lotw.adi", "ARRL Logbook of the World Status Report" & vbCrLf & "<PROGRAMID:4>LoTW" & vbCrLf & "<EOH>" & vbCrLf &
                "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <QSL_RCVD:1>Y <EOR>")
            ' Zero rows: the generic import refuses the whole LoTW status report, its well-formed
            ' DL1AB record included.
            Assert.Equal(0, p.Qso().Rows.Count)
            ' a record with no date between two good ones; the first has FREQ and no BAND
            Importa(p, "misto.adi", "<ADIF_VER:5>3.1.0 <EOH>" & vbCrLf &
                "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <FREQ:6>14.074 <MODE:3>FT8 <EOR>" & vbCrLf &
                "<CALL:5>F5XYZ <TIME_ON:4>0830 <BAND:3>40m <MODE:2>CW <EOR>" & vbCrLf &
                "<CALL:6>JA1XYZ <QSO_DATE:8>20230117 <TIME_ON:4>0700 <BAND:3>15m <MODE:2>CW <EOR>" & vbCrLf)
            Dim q = p.Qso()
            ' The F5XYZ record, which has no QSO_DATE, is left out, while the records on both
            ' sides of it are imported in file order.
            Assert.Equal({"DL1AB", "JA1XYZ"}, q.Rows.Cast(Of DataRow).Select(Function(r) r("callsign").ToString))
            ' The first record gives only FREQ 14.074, yet its band is stored as 20m.
            Assert.Equal("20m", q.Rows(0)("banda").ToString)
            ' LoTW set up, eQSL not: the menu's LoTW entry writes the LoTW file
            p.BBL.ExecSqlParametri("UPDATE tabellauser SET lotwuser=?, lotwpsw=? WHERE mycall=?", "IK0TST", "pw", "IK0TST")
            ' The shared field VistaLogOM of BBlogger.ModuleGlobal is set through reflection
            ' before the menu opens and read back for the expected file below, so both exports use
            ' the same log view.
            Dim globale = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
            globale.GetField("VistaLogOM").SetValue(Nothing, p.BBL.GetMyVistaData("MAINLOG"))
            Dim ids As New ArrayList From {q.Rows(0)("id"), q.Rows(1)("id")}
            Dim file = Path.Combine(p.Cartella, "FilesAdif", "richiesta.adi")
            Using m As New MenuExportAdif With {.ListOfId = ids}
                m.Show()
                Dim voci = Programma.Parte(Of ComboBox)(m, "CmbEsport")
                ' The entry is chosen by its exact text, so the test holds wherever the LoTW entry
                ' sits in the list.
                voci.SelectedIndex = voci.FindStringExact("ADIF Request LoTW")
                Programma.Parte(Of TextBox)(m, "TextPathExport").Text = file
                Programma.Parte(Of Button)(m, "BtnExportAdif").PerformClick()
            End Using
            Dim atteso = Path.Combine(p.Cartella, "FilesAdif", "atteso.adi")
            ' The expected file comes from calling the LoTW export directly with the same view,
            ' the same ids and ALLQSO.
            p.BBL.ExportLogAdifLOTW("", CType(globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG), atteso, ClassBBlogger.EsportAdif.ALLQSO, ids)
            ' Only record lines, those starting with <, are compared, so header text before them
            ' may differ between the two files.
            Assert.Equal(IO.File.ReadAllLines(atteso).Where(Function(r) r.StartsWith("<")), IO.File.ReadAllLines(file).Where(Function(r) r.StartsWith("<")))
        End Using
    End Sub

    <Fact>
    Public Sub LotwReportRecordWithoutDateConfirmsNoQso()
        Using p As New Programma
            Importa(p, "log.adi", "<ADIF_VER:5>3.1.0 <EOH>" & vbCrLf &
                "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <EOR>" & vbCrLf &
                "<CALL:5>F5XYZ <QSO_DATE:8>20230115 <TIME_ON:4>1235 <BAND:3>40m <MODE:2>CW <EOR>" & vbCrLf)
            ' the report's second record has no date: it is not matched on the first record's date
            Dim lotw = Path.Combine(p.Cartella, "FilesAdif", "lotwreport.adi")
            File.WriteAllText(lotw, "ARRL Logbook of the World Status Report" & vbCrLf & "<PROGRAMID:4>LoTW" & vbCrLf & "<EOH>" & vbCrLf &
                "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20M <MODE:3>SSB <QSL_RCVD:1>Y <EOR>" & vbCrLf &
                "<CALL:5>F5XYZ <TIME_ON:4>1235 <BAND:3>40M <MODE:2>CW <QSL_RCVD:1>Y <EOR>" & vbCrLf)
            p.BBL.ImportAdifLOTW(lotw)
            ' Only DL1AB is confirmed, through its eqsl row joined on eid = mylog id with lotwqslr
            ' Y, although the report writes its band as 20M against 20m in the log. F5XYZ, with
            ' the same time and band but no date, stays unconfirmed.
            Assert.Equal({"DL1AB"}, p.BBL.TabellaParametri("SELECT m.callsign FROM mylog m INNER JOIN eqsl e ON e.eid = m.id WHERE e.lotwqslr = ?", "Y").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorFileImportListsTheRecordsPastAnImpossibleQslDate()
        Using p As New Programma
            Dim adif = Path.Combine(p.Cartella, "FilesAdif", "errori.adi")
            ' The first record's QSLRDATE has month 13 and day 45, and the second's QSLSDATE has
            ' letters in place of month and day. The third record has no QSL date at all.
            File.WriteAllText(adif, "BBLogger Error ADIF exporting file" & vbCrLf & "File format <adif_ver:4>1.00 <EOH>" & vbCrLf &
                "<CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <QSLRDATE:8>20231345 <EOR>" & vbCrLf &
                "<CALL:5>F5XYZ <QSO_DATE:8>20230116 <TIME_ON:4>0830 <BAND:3>40m <MODE:2>CW <QSLSDATE:8>2023ABCD <EOR>" & vbCrLf &
                "<CALL:6>JA1XYZ <QSO_DATE:8>20230117 <TIME_ON:4>0700 <BAND:3>15m <MODE:2>CW <EOR>" & vbCrLf)
            Using f As New FormFile
                f.Show()
                Programma.Parte(Of TextBox)(f, "TextPathImport").Text = adif
                Programma.Parte(Of Button)(f, "BtnImportAdif").PerformClick()
                ' The grid's blank new row is left out. All three calls are listed, the third
                ' included though nothing in it is wrong.
                Dim righe = Programma.Parte(Of DataGridView)(f, "DgNotImported").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow)
                Assert.Equal({"DL1AB", "F5XYZ", "JA1XYZ"}, righe.Select(Function(r) CStr(r.Cells(0).Value)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub QrzLogExportIntoAMissingFolderTellsTheError()
        Using p As New Programma
            p.Importa().Dispose()
            ' This test creates no folder named manca, so the file's folder is missing when the
            ' export runs.
            Dim file = Path.Combine(p.Cartella, "manca", "qrzlog.adi")
            p.BBL.ExportLogAdifEnzoLog("", p.BBL.GetMyVistaData("MAINLOG"), file, ClassBBlogger.EsportAdif.ALLQSO, Nothing)
            ' At least one text in p.Testi must name the file without holding the MsgExportSuccess
            ' message.
            Assert.Contains(p.Testi, Function(t) t.Contains(file) AndAlso Not t.Contains(p.BBL.GetResource("MsgExportSuccess")))
        End Using
    End Sub
End Class
