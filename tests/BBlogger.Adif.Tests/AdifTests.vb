Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The file jobs of the File Manager (FormFile) and the spreadsheet export, on a first-run copy of the program.</summary>
Public Class AdifTests

    ''' <summary>
    ''' Importa writes three QSOs and imports them through the File Manager. Qso() returns MAINLOG
    ''' ordered by datautc, so the rows come back in date order: 15, 16 and 17 January 2023.
    ''' </summary>
    <Fact>
    Public Sub AdifImportAddsTheFileQsosToTheOpenLogWithTheirDxcc()
        Using p As New Programma
            Using f = p.Importa()
                Dim q = p.Qso()
                Assert.Equal({"DL1AB", "F5XYZ", "JA1XYZ"}, q.Rows.Cast(Of DataRow).Select(Function(r) r("callsign").ToString))
                ' The ADIF written by Importa has no DXCC field, so these codes are set by the
                ' program from each call during the import. They are listed in the same date order
                ' as the calls.
                Assert.Equal({"230", "227", "339"}, q.Rows.Cast(Of DataRow).Select(Function(r) r("codedxcc").ToString))
                ' the submode of the file is the QSO's mode
                Assert.Equal("FT4", q.Rows(2)("modo").ToString)
                ' a QSO already in the log: with "Check QSLr" only its received QSL is taken
                Dim adif = Path.Combine(p.Cartella, "FilesAdif", "qslr.adi")
                ' This record repeats DL1AB's date, time, band and mode from Importa. It adds
                ' QSL_RCVD, which the first import did not have.
                File.WriteAllText(adif, "<EOH><CALL:5>DL1AB <QSO_DATE:8>20230115 <TIME_ON:4>1230 <BAND:3>20m <MODE:3>SSB <QSL_RCVD:1>Y <EOR>")
                ' Importa left the form on tab 1. The import controls are used here with tab 0
                ' selected again.
                Programma.Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 0
                Programma.Parte(Of CheckBox)(f, "CheckQslr").Checked = True
                Programma.Parte(Of TextBox)(f, "TextPathImport").Text = adif
                Programma.Parte(Of Button)(f, "BtnImportAdif").PerformClick()
                ' The row count stays at three, so the matching QSO is not added a second time.
                Assert.Equal(3, p.Qso().Rows.Count)
                Assert.Equal("Y", p.BBL.TabellaParametri("SELECT qslr FROM mylog WHERE callsign=?", "DL1AB").Rows(0)(0))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' This test builds a small Ham Radio Deluxe contacts table with the sqlite3 command-line tool
    ''' and links it through TabPage6.
    ''' </summary>
    <Fact>
    Public Sub HrdLogImportTakesTheQslManagerAndTheStateOfTheQso()
        Using p As New Programma
            Using f = p.Importa()
                ' a Ham Radio Deluxe log: a QSO whose QSL goes via the bureau to its manager
                Dim hrd = Path.Combine(p.Cartella, "hrd.mdb")
                ' The path is quoted so a folder name with spaces still reaches sqlite3 as one
                ' argument. UseShellExecute must be False for standard input to be redirected and
                ' the SQL piped in.
                Dim s = Process.Start(New ProcessStartInfo("sqlite3", """" & hrd & """") With {.UseShellExecute = False, .RedirectStandardInput = True})
                ' Only COL_TIME_ON has a declared type. The other columns are untyped, which
                ' SQLite allows.
                s.StandardInput.WriteLine("CREATE TABLE TABLE_HRD_CONTACTS_V01 (COL_BAND,COL_CALL,COL_CNTY,COL_COMMENT,COL_CONT,COL_DXCC,COL_EQSL_QSL_RCVD,COL_EQSL_QSL_SENT," &
                    "COL_GRIDSQUARE,COL_IOTA,COL_LOTW_QSL_RCVD,COL_LOTW_QSL_SENT,COL_MODE,COL_PROP_MODE,COL_QSLRDATE,COL_QSLSDATE,COL_QSL_RCVD,COL_QSL_RCVD_VIA," &
                    "COL_QSL_SENT,COL_QSL_SENT_VIA,COL_QSL_VIA,COL_QTH,COL_RST_RCVD,COL_RST_SENT,COL_SAT_MODE,COL_SAT_NAME,COL_STATE,COL_NAME,COL_TIME_ON datetime,COL_TX_PWR);")
                s.StandardInput.WriteLine("INSERT INTO TABLE_HRD_CONTACTS_V01 (COL_CALL,COL_TIME_ON,COL_BAND,COL_MODE,COL_QSL_VIA,COL_QSL_SENT_VIA,COL_STATE,COL_CNTY) " &
                    "VALUES ('W1AW','2024-03-01 10:00:00','20m','SSB','W1XYZ','B','CT','CT,HARTFORD');")
                ' Closing standard input ends sqlite3's session. WaitForExit makes sure the file
                ' is complete before the form reads it.
                s.StandardInput.Close()
                s.WaitForExit()
                Programma.Parte(Of TabControl)(f, "TabControl1").SelectedTab = Programma.Parte(Of TabPage)(f, "TabPage6")
                Programma.Parte(Of TextBox)(f, "TextLinkDM780").Text = hrd
                Programma.Parte(Of Button)(f, "BtnOKlinker").PerformClick()
                ' COL_QSL_VIA should come through as qsl_manager and COL_STATE as was. COL_CNTY
                ' holds "CT,HARTFORD", which contains a comma.
                Dim q = p.BBL.TabellaParametri("SELECT qsl_manager, was FROM mylog WHERE callsign=?", "W1AW")
                Assert.Equal({"W1XYZ", "CT"}, q.Rows(0).ItemArray.Select(Function(v) v.ToString))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' DL1AB was imported with QSL_SENT Y, so the first export leaves it out and returns only the
    ''' other two calls.
    ''' </summary>
    <Fact>
    Public Sub GenericExportWritesTheQsosWithoutPaperQslSent()
        Using p As New Programma
            Using f = p.Importa()
                ' Esporta strips the "<CALL:n>" tag, so these are bare calls. Type 0 and filter 0
                ' are combo indexes on the Export tab.
                Assert.Equal({"F5XYZ", "JA1XYZ"}, p.Esporta(f, 0, 0))
                ' all QSOs within a date range
                Programma.Parte(Of CheckBox)(f, "CheckDate").Checked = True
                ' The pickers give a date part and a time part separately. Here the range starts
                ' on 15 Jan at 12:31 and ends on 17 Jan at 06:59.
                Programma.Parte(Of DateTimePicker)(f, "MinDate").Value = #1/15/2023#
                Programma.Parte(Of DateTimePicker)(f, "TimeMin").Value = #1/1/2023 12:31:00#
                Programma.Parte(Of DateTimePicker)(f, "MaxDate").Value = #1/17/2023#
                Programma.Parte(Of DateTimePicker)(f, "TimeMax").Value = #1/1/2023 06:59:00#
                ' Tracing the range: DL1AB at 15 Jan 12:30 is one minute early, and JA1XYZ at 17
                ' Jan 07:00 is one minute late. Only F5XYZ at 16 Jan 08:30:15 falls inside.
                Assert.Equal({"F5XYZ"}, p.Esporta(f, 0, 1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LogGridExportWritesTheSelectedQsos()
        Using p As New Programma
            ' Only the imported QSOs are needed, so the File Manager is disposed at once.
            p.Importa().Dispose()
            Dim file = Path.Combine(p.Cartella, "FilesAdif", "scelti.adi")
            ' Rows 0 and 2 in date order are DL1AB and JA1XYZ. F5XYZ is deliberately left out of
            ' the selection.
            Using m As New MenuExportAdif With {.ListOfId = New ArrayList From {p.Qso().Rows(0)("id"), p.Qso().Rows(2)("id")}}
                ' Button.PerformClick raises Click only on a control that can be selected. That
                ' needs the form to be shown.
                m.Show()
                Programma.Parte(Of TextBox)(m, "TextPathExport").Text = file
                Programma.Parte(Of Button)(m, "BtnExportAdif").PerformClick()
            End Using
            ' DL1AB is exported here even though its paper QSL was sent, so a selection export
            ' does not apply that filter. The file is read after the form is disposed.
            Assert.Equal({"<CALL:5>DL1AB", "<CALL:6>JA1XYZ"}, IO.File.ReadAllLines(file).Where(Function(r) r.StartsWith("<CALL:")))
        End Using
    End Sub

    <Fact>
    Public Sub LotwUploadFileListsTheQsosNotYetSent()
        Using p As New Programma
            p.Importa().Dispose()
            ' The "Y" for the first QSO, DL1AB, keeps it out of the not-sent list built next.
            p.BBL.UpdateEqslLotwSentChange(CInt(p.Qso().Rows(0)("id")), "", "Y")
            Dim ids As New ArrayList
            Dim file = Path.Combine(p.Cartella, "FilesAdif", "LOTWUpload.adi")
            p.BBL.CreateLogAdifLOTW("", ids, file, ClassBBlogger.EsportAdif.LOTW_NOT_SENT)
            ' CreateLogAdifLOTW fills ids with one entry per QSO it writes: two, for the two QSOs
            ' left unmarked.
            Assert.Equal({"U2", "U3"}, ids.Cast(Of String))
            ' Each record ends with its own <EOR> line, so counting them gives the number of QSOs
            ' in the file.
            Assert.Equal(2, IO.File.ReadAllLines(file).Count(Function(r) r = "<EOR>"))
        End Using
    End Sub

    <Fact>
    Public Sub SearchResultsAreExportedToTheSpreadsheet()
        Using p As New Programma
            p.Importa().Dispose()
            ' With OptDocuments set to MS, the file is looked for in the Documents folder's
            ' "BBlogger export" directory.
            p.BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS
            Dim cartella = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BBlogger export")
            Directory.CreateDirectory(cartella)
            ' The files already present are noted first, so the new export can be found by
            ' difference.
            Dim prima = Directory.GetFiles(cartella)
            Using r As New FormRicerche
                r.Show()
                Programma.Parte(Of ComboBox)(r, "CmbFind").SelectedIndex = 0
                Programma.Parte(Of TextBox)(r, "TextFind").Text = "F5XYZ"
                Programma.Parte(Of Button)(r, "BtnOk").PerformClick()
                Programma.Parte(Of Button)(r, "BtnExcel").PerformClick()
            End Using
            Dim nuovo As String = Nothing
            ' The loop polls up to 50 times, 100 ms apart (about 5 s), for a new file that is no
            ' longer empty. If none appears, nuovo stays Nothing and the read below throws.
            For i = 1 To 50
                nuovo = Directory.GetFiles(cartella).Except(prima).FirstOrDefault()
                If nuovo IsNot Nothing AndAlso New FileInfo(nuovo).Length > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' the cells the program set: the headers on row 2, the QSO found on row 3
            Dim celle = File.ReadAllLines(nuovo).Select(Function(riga) riga.Split(";"c).Select(Function(c) c.Trim()).ToList()).ToList()
            ' The file is deleted before the assertions, so it is removed from the real Documents
            ' folder even when one of them fails.
            File.Delete(nuovo)
            Assert.Equal(3, celle.Count)
            ' The CALLSIGN column is found by its header in row 2 (index 1), and the value is read
            ' from the same column in row 3.
            Assert.Equal("F5XYZ", celle(2)(celle(1).IndexOf("CALLSIGN")))
            ' F5XYZ's QSO_DATE 20230116 appears in day-month-year form with dashes.
            Assert.Contains("16-01-2023", celle(2))
        End Using
    End Sub
End Class
