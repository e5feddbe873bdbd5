Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports BBlogger

''' <summary>The award jobs (Awards Manager, DXCC list and status, custom awards) on a copy of the program's folder
''' holding an operator, a log with a few QSOs and a few award reference rows.</summary>
Public Class AwardsTests

    ''' <summary>
    ''' The program's ModuleGlobal type, looked up by name in the assembly that holds FormBase.
    ''' ConIlLog sets its shared BBL and VistaLogOM fields through it. GetField is called with no
    ''' flags, so those fields must be public and shared.
    ''' </summary>
    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")

    ''' <summary>
    ''' Reads a member of o by name, whatever its visibility. A property is tried first, and a field
    ''' only when no property matches. If neither exists, GetField returns Nothing and the GetValue
    ''' call throws. A member of another type makes CType throw instead.
    ''' </summary>
    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Dim tipo As Type = o.GetType()
        ' Only instance members, public or not, are searched; shared members are not found.
        Const tutti As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = tipo.GetProperty(nome, tutti)
        If p IsNot Nothing Then Return CType(p.GetValue(o), T)
        Return CType(tipo.GetField(nome, tutti).GetValue(o), T)
    End Function

    ' One row into a table of one of the copy's databases, its values as parameters.
    Private Shared Sub Riga(ByVal db As String, ByVal tabella As String, ByVal colonne As String, ParamArray valori As Object())
        ' Each row gets its own connection, closed on leaving the Using. With no explicit
        ' transaction, SQLite commits each insert on its own.
        Using c As New SqliteConnection("Data Source=" & db)
            c.Open()
            ' Table and column names are pasted into the SQL, while the values go in as numbered
            ' parameters. For three values the text ends "VALUES (@p0,@p1,@p2)". The number of
            ' values must match the column list, or SQLite rejects the statement.
            Using cmd As New SqliteCommand("INSERT INTO " & tabella & " (" & colonne & ") VALUES (" &
                                           String.Join(",", Enumerable.Range(0, valori.Length).Select(Function(i) "@p" & i)) & ")", c)
                For i As Integer = 0 To valori.Length - 1
                    ' Each value is bound under the name it has in the VALUES list. DBNull.Value
                    ' binds an SQL NULL, which one QSO below uses for a missing QSL state.
                    cmd.Parameters.AddWithValue("@p" & i, valori(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The seventeen columns of a QSO row in mylog, in the order every QSO insert here passes its
    ''' values. One test appends ",IDES" and an eighteenth value.
    ''' </summary>
    Private Const Qso As String = "MYCALL,LOGNAME,CALLSIGN,DATAUTC,BANDA,MODO,CODEDXCC,DXCC,QSLS,QSLR,WAZ,ITU,WAC,WPX,TIPO_LOG,IOTA_REF,DAI"

    ''' <summary>Runs a job in a copy of the program's folder with operator I1TEST and its log MAINLOG open, as after the start.</summary>
    Private Shared Sub ConIlLog(ByVal prova As Action(Of ClassBBlogger, String))
        ' Owns the copied program folder, which is disposed in the Finally below whether the job
        ' passes or throws.
        Dim programma As New CartellaProgramma()
        Dim cartella As String = programma.Cartella
        Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
        ' The operator row. The view row after it ties LOGNAME MAINLOG to this call, and MAINLOG
        ' is the name GetMyVistaData loads below.
        Riga(dblog, "tabellauser", "MYCALL,STATE,TYPEOM", "I1TEST", "ITALY", "0")
        Riga(dblog, "viste", "MYCALL,LOGNAME,TIPOLOG,AWD_ENUM,EQSLLOG,HRDLOG,ENZOLOG,CLUBLOG,FAVORITEBANDS,FAVORITEMODES",
             "I1TEST", "MAINLOG", 0, "0;0", "N", "N", "N", "N", "1;1;1;1;1;1;1;1;1;1;", "1;1;1;1;1;1;1;1;1;1;")
        ' Most expected totals come from these three QSOs. Entity codes 230, 339 and 248 give
        ' three DXCC entities. Modes SSB, CW, SSB give one CW QSO. Continents EU, AS, EU give two
        ' for WAC. The tests pair id 3 with the third row's call and ids 1 and 2 with the custom
        ' award rows, so these rows are taken to get ids 1 to 3 in this order.
        Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", "DL1ABC", New DateTime(2024, 3, 1, 10, 0, 0), "20m", "SSB", 230, "FEDERAL REPUBLIC OF GERMANY", "Y", "Y", 14, 28, "EU", "DL1", 0, "EU-001", "")
        Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", "JA1AA", New DateTime(2024, 3, 3, 12, 0, 0), "15m", "CW", 339, "JAPAN", "Y", "Y", 25, 45, "AS", "JA1", 0, "AS-007", "")
        ' The only QSO with QSLR "N" and the only one with a DAI reference (AB001), in entity 248,
        ' the code the log gives ITALY.
        Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", "I2BBB", New DateTime(2024, 3, 4, 13, 0, 0), "20m", "SSB", 248, "ITALY", "Y", "N", 15, 28, "EU", "I2", 0, "", "AB001")
        ' a few reference rows in the award databases (shipped empty)
        Dim iota As String = Path.Combine(cartella, "FilesAward", "IOTA.mdb")
        ' Three IOTA references against which the log's two (EU-001 and AS-007) are counted. The
        ' island tests therefore expect two worked and one, EU-025, not worked.
        Riga(iota, "IOTA", "CODE,COUNTRY,IOTA_REF,ISLAND_NAME", 230, "FEDERAL REPUBLIC OF GERMANY", "EU-001", "FEHMARN")
        Riga(iota, "IOTA", "CODE,COUNTRY,IOTA_REF,ISLAND_NAME", 339, "JAPAN", "AS-007", "HONSHU")
        Riga(iota, "IOTA", "CODE,COUNTRY,IOTA_REF,ISLAND_NAME", 248, "ITALY", "EU-025", "SICILY")
        Dim abbazie As String = Path.Combine(cartella, "FilesAward", "ABBEYS.mdb")
        ' Two abbey references of entity 248, of which the log works only AB001. The QSO panel
        ' therefore lists two with AB001 first, and setting all credits credits one QSO.
        Riga(abbazie, "TABELLAABBAZIE", "CODE,ID_DAI,NOME,PROVINCIA", 248, "AB001", "SAN GALGANO", "SI")
        Riga(abbazie, "TABELLAABBAZIE", "CODE,ID_DAI,NOME,PROVINCIA", 248, "AB002", "CASAMARI", "FR")
        ' a custom award with the references of two QSOs
        Riga(dblog, "MYAWARDS", "AWD_NAME,AWD_DESCRIPTION,AWD_DXCC,AWD_WWFF", "MY_PARKS", "My parks", "230,339", 0)
        ' The references are tied to QSO ids 1 and 2 with an empty AWD_GRANT, so the custom award
        ' manager counts two references worked.
        Riga(dblog, "LogMYAWARDS", "IDQSO,AWD_NAME,AWD_REF,AWD_GRANT,LOGNAME", 1, "MY_PARKS", "P-01", "", "MAINLOG")
        Riga(dblog, "LogMYAWARDS", "IDQSO,AWD_NAME,AWD_REF,AWD_GRANT,LOGNAME", 2, "MY_PARKS", "P-02", "", "MAINLOG")
        ' The setup of ClassBBlogger and the job both sit inside this Try, so the folder copy is
        ' disposed even when either of them throws.
        Try
            ' as FormBase's Load and UCLogger.OpenDBLog do
            Dim bbl As New ClassBBlogger()
            ' BBL is set before VistaLogOM is fetched, and both are set before LoadTableMyAwards
            ' and the job run. Any code that reaches the shared fields during those calls
            ' therefore finds them filled.
            Globale.GetField("BBL").SetValue(Nothing, bbl)
            Globale.GetField("VistaLogOM").SetValue(Nothing, bbl.GetMyVistaData("MAINLOG"))
            bbl.LoadTableMyAwards()
            ' The job receives the folder so it can add rows to the copy's databases before it
            ' opens a form.
            prova(bbl, cartella)
        Finally
            programma.Dispose()
        End Try
    End Sub

    ' Opens the Awards Manager on a menu's page, picks an award and calculates it.
    Private Shared Function Calcola(ByVal pagina As Byte, ByVal award As String, Optional ByVal poi As Action(Of FormGestioneAward) = Nothing) As List(Of String)
        ' SHOWAWARD is given in the initializer, before Show, so it is in place when the form
        ' loads. The calls here pass 0 and 1 with the DXCC awards and WAC, 3 with IOTA, 4 with DAI
        ' and IDES, and 6 with CQ_DX.
        Using f As New FormGestioneAward With {.SHOWAWARD = pagina}
            f.Show()
            ' Lets the messages queued by Show run before the award is picked.
            Application.DoEvents()
            ' The award is picked by writing its name into the combo's text.
            Parte(Of ToolStripComboBox)(f, "CmbAward").Text = award
            ' PerformClick raises Click on this thread and returns after the handler finishes, so
            ' the totals can be read straight away.
            Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
            ' Runs while the form is still open, before the Using disposes it.
            If poi IsNot Nothing Then poi(f)
            Return Totali(f)
        End Using
    End Function

    ' Answers every message box of the program with its first button (Yes or OK) as soon as it shows, while the timer lives;
    ' their texts go to testi when given.
    Private Shared Function RispondiSi(Optional ByVal testi As List(Of String) = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside the loop a modal message box runs. It can therefore close boxes opened from a
        ' PerformClick that would otherwise wait for a user.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The matching forms are copied with ToList before any is closed,
                               ' because closing a form changes Application.OpenForms while it is
                               ' being walked.
                               For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                   ' The text comes from the box's non-public msgbox_text field; a
                                   ' box type without that field makes this line throw.
                                   If testi IsNot Nothing Then testi.Add(CStr(m.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m)))
                                   ' First throws on a box with no Button. The click goes to
                                   ' whichever button comes first in the box's Controls.
                                   m.Controls.OfType(Of Button)().First().PerformClick()
                               Next
                           End Sub
        ' The caller disposes the returned timer in a Using, which stops the answering once the
        ' action is done.
        t.Start()
        Return t
    End Function

    ' The award grid's Change call, picking the QSO given (its "id|call" row) in the list of stations as soon as it shows.
    Private Shared Sub CambiaCall(ByVal u As UCgriglia, ByVal scelta As String)
        ' The timer is started before the handler is called, so its ticks, pumped while the
        ' station list is open, can fill the list's result and close it. Leaving the Using stops
        ' it.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each r As FormResult In Application.OpenForms.OfType(Of FormResult)().ToList()
                                       ' The choice uses the list's own format, id and call joined
                                       ' by "|". For example, "3|I2BBB" picks the QSO with id 3.
                                       r.result = scelta
                                       r.Close()
                                   Next
                               End Sub
            t.Start()
            ' The handler is non-public, so it is called by reflection with no sender and empty
            ' event arguments.
            GetType(UCgriglia).GetMethod("MenuCambiaCall_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(u, New Object() {Nothing, EventArgs.Empty})
        End Using
    End Sub

    ' The texts of the totals panel of the Awards Manager after a calculation.
    Private Shared Function Totali(ByVal f As FormGestioneAward) As List(Of String)
        ' Each UCinfoaward of the totals panel gives its Lbl text, trimmed. The tests compare
        ' these with a resource string, " : " and a count, such as Str_Collegati with " : 3".
        Return Parte(Of FlowLayoutPanel)(f, "FlowAward").Controls.OfType(Of UCinfoaward)().Select(Function(u) Parte(Of Label)(u, "Lbl").Text.Trim()).ToList()
    End Function

    <Fact>
    Public Sub ArrlAwardsCountTheDxccEntitiesOfTheLog()
        ConIlLog(
            Sub(bbl, cartella)
                ' Entities 230, 339 and 248 make three worked. The expected text is built from
                ' GetResource rather than written as a literal.
                Assert.Contains(bbl.GetResource("Str_Collegati") & " : 3", Calcola(0, "DXCC_MIXED"))
                ' per mode: only JA1AA is CW
                Assert.Contains(bbl.GetResource("Str_Collegati") & " : 1", Calcola(0, "DXCC_CW"))
                ' WAC (other awards): EU and AS
                Assert.Contains(bbl.GetResource("Str_Collegati") & " : 2", Calcola(1, "WAC"))
            End Sub)
    End Sub

    <Fact>
    Public Sub IaruAwardCountsTheCreditedCountriesAsWorked()
        ConIlLog(
            Sub(bbl, cartella)
                ' Reference rows for the log's three entities, so each QSO's country is on this
                ' award's list.
                Dim ccc As String = Path.Combine(cartella, "FilesAward", "CCC.mdb")
                Riga(ccc, "IARU_R1", "CODE,COUNTRY,PREFIX", 230, "FEDERAL REPUBLIC OF GERMANY", "DL")
                Riga(ccc, "IARU_R1", "CODE,COUNTRY,PREFIX", 339, "JAPAN", "JA")
                Riga(ccc, "IARU_R1", "CODE,COUNTRY,PREFIX", 248, "ITALY", "I")
                ' DL1ABC credited, JA1AA confirmed, I2BBB not confirmed: all three countries worked
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "AWDTABLE", "aIDQSO,aIARU_R1_ALL_BANDS", 1, "A")
                Dim t As List(Of String) = Calcola(1, "IARU_R1_ALL_BANDS")
                Assert.Contains(bbl.GetResource("Str_RefCollegate") & " : 3", t)
                Assert.Contains(bbl.GetResource("Str_RefNonCollegate") & " : 0", t)
                Assert.Contains(bbl.GetResource("Str_nonaccreditate") & " : 1", t)
            End Sub)
    End Sub

    <Fact>
    Public Sub CqDxCountsTheQsosOfTheContestiaMode()
        ConIlLog(
            Sub(bbl, cartella)
                ' A fourth QSO, the only one logged in mode CONTESTI.
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "mylog", Qso, "I1TEST", "MAINLOG", "VK2AA", New DateTime(2024, 3, 5, 10, 0, 0), "20m", "CONTESTI", 150, "AUSTRALIA", "N", "Y", 30, 59, "OC", "VK2", 0, "", "")
                Using f As New FormGestioneAward With {.SHOWAWARD = 6}
                    f.Show()
                    Application.DoEvents()
                    Parte(Of ToolStripComboBox)(f, "CmbAward").Text = "CQ_DX"
                    Dim classici As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedClassicMode")
                    ' Every classic mode is unchecked, leaving only the digital mode checked
                    ' below. Only the added QSO can then be counted, so the expected total is one.
                    For i As Integer = 0 To classici.Items.Count - 1
                        classici.SetItemChecked(i, False)
                    Next
                    Dim digitali As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedDigiMode")
                    ' IndexOf gives -1 when the list lacks CONTESTI, and SetItemChecked then
                    ' throws.
                    digitali.SetItemChecked(digitali.Items.IndexOf("CONTESTI"), True)
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    Assert.Contains(bbl.GetResource("Str_Collegati") & " : 1", Totali(f))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub IslandAwardsCountTheIotaReferencesOfTheLog()
        ConIlLog(
            Sub(bbl, cartella)
                ' The sponsor row for the IOTA award, checked in the info box through Calcola's
                ' extra action while the form is still open.
                Riga(Path.Combine(cartella, "FilesAward", "AWDDIRECTIONS.mdb"), "AWDDIR", "AWARD,NATION,SPONSOR", "IOTA", "ENGLAND", "RSGB")
                ' The expected info line has two spaces before the colon and a tab after it.
                Dim t As List(Of String) = Calcola(3, "IOTA", Sub(f) Assert.Contains("Sponsor  : " & vbTab & "RSGB", Parte(Of RichTextBox)(f, "TextInfo").Text))
                Assert.Contains(bbl.GetResource("Str_RefCollegate") & " : 2", t)
                Assert.Contains(bbl.GetResource("Str_RefNonCollegate") & " : 1", t)
            End Sub)
    End Sub

    <Fact>
    Public Sub IslandAwardsListTheUnconfirmedReferencesAfterAQsoWithNoQslState()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                ' A second QSO with AS-007, whose QSLR is NULL through DBNull.Value.
                Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", "JA2BB", New DateTime(2024, 3, 5, 9, 0, 0), "20m", "CW", 339, "JAPAN", "N", DBNull.Value, 25, 45, "AS", "JA2", 0, "AS-007", "")
                ' A QSO with EU-025, the reference the base log lacks.
                Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", "IT9AA", New DateTime(2024, 3, 6, 9, 0, 0), "20m", "SSB", 248, "ITALY", "Y", "N", 15, 28, "EU", "IT9", 0, "EU-025", "")
                ' EU-001, AS-007 and EU-025 make three. The repeated AS-007 counts once, and the
                ' NULL QSL state still leaves its reference among the worked.
                Assert.Contains(bbl.GetResource("Str_RefCollegate") & " : 3", Calcola(3, "IOTA"))
            End Sub)
    End Sub

    <Fact>
    Public Sub IslandAwardWithNoContinentLeavesTheWindowUsable()
        ConIlLog(
            Sub(bbl, cartella)
                Using f As New FormGestioneAward With {.SHOWAWARD = 3}
                    f.Show()
                    Application.DoEvents()
                    Parte(Of ToolStripComboBox)(f, "CmbAward").Text = "IOTA"
                    Dim continenti As CheckedListBox = Parte(Of CheckedListBox)(f, "CheckedCont")
                    ' Every continent is unchecked, so the calculation runs with none selected.
                    For i As Integer = 0 To continenti.Items.Count - 1
                        continenti.SetItemChecked(i, False)
                    Next
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    ' The toolbar is enabled after the click, which shows the window is still
                    ' usable.
                    Assert.True(Parte(Of ToolStrip)(f, "ToolStrip1").Enabled)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub PortugueseAwardListsItsOwnReferencesNotCollected()
        ConIlLog(
            Sub(bbl, cartella)
                Dim ccc As String = Path.Combine(cartella, "FilesAward", "CCC.mdb")
                ' Two IDES references of entity 149, of which the QSO below works only IDES-01.
                Riga(ccc, "CT_CU_CAST", "CODE,IDES,NAME", 149, "IDES-01", "ANGRA")
                Riga(ccc, "CT_CU_CAST", "CODE,IDES,NAME", 149, "IDES-02", "HORTA")
                ' The IDES column is appended after the seventeen of Qso, with its value passed
                ' last.
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "mylog", Qso & ",IDES", "I1TEST", "MAINLOG", "CU3AA", New DateTime(2024, 3, 7, 10, 0, 0), "20m", "SSB", 149, "AZORES", "Y", "Y", 14, 36, "EU", "CU3", 0, "", "", "IDES-01")
                Using f As New FormGestioneAward With {.SHOWAWARD = 4}
                    f.Show()
                    Application.DoEvents()
                    Parte(Of ToolStripComboBox)(f, "CmbAward").Text = "IDES"
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    ' the IDES references not worked: only the second one
                    Dim mancanti As UCinfoaward = Parte(Of FlowLayoutPanel)(f, "FlowAward").Controls.OfType(Of UCinfoaward)().First(Function(u) Parte(Of Label)(u, "Lbl").Text.StartsWith(bbl.GetResource("Str_RefNonCollegate")))
                    ' Any message box the info button opens is answered while it runs.
                    Using t As Timer = RispondiSi()
                        Parte(Of Button)(mancanti, "BtnInfoAW").PerformClick()
                    End Using
                    ' The details list must hold IDES-02 and nothing else.
                    Assert.Equal(New String() {"IDES-02"}, Parte(Of ListView)(f, "ListDetails").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DxccListShowsTheCountriesAndFiltersOne()
        ConIlLog(
            Sub(bbl, cartella)
                Using f As New FormListDxcc()
                    f.Show()
                    ' the grid is filled on the form's first timer tick
                    Dim fine As DateTime = DateTime.Now.AddSeconds(5)
                    ' Polls for at most five seconds, pumping messages so the form's timer can
                    ' tick. A title starting with "DXCC : " marks the grid as filled.
                    While Not f.Text.StartsWith("DXCC : ") AndAlso DateTime.Now < fine
                        Application.DoEvents()
                    End While
                    Dim griglia As DataGridView = Parte(Of DataGridView)(f, "DataGridDxcc")
                    ' More than a hundred rows means the entity list was loaded. The form's title
                    ' serves as the failure message.
                    Assert.True(griglia.RowCount > 100, f.Text)
                    Dim filtro As ToolStripComboBox = Parte(Of ToolStripComboBox)(f, "CmbFilterDxcc")
                    ' Choosing an entry filters the grid, after which each remaining row's country
                    ' must be that entry.
                    filtro.SelectedItem = "JAPAN"
                    Assert.All(griglia.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.Equal("JAPAN", r.Cells("country").Value))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DxccListNoFilterEntryShowsAllCountriesAgain()
        ConIlLog(
            Sub(bbl, cartella)
                Using f As New FormListDxcc()
                    f.Show()
                    Dim fine As DateTime = DateTime.Now.AddSeconds(5)
                    While Not f.Text.StartsWith("DXCC : ") AndAlso DateTime.Now < fine
                        Application.DoEvents()
                    End While
                    Dim griglia As DataGridView = Parte(Of DataGridView)(f, "DataGridDxcc")
                    ' The row count before any filter, compared again once the filter is lifted.
                    Dim tutte As Integer = griglia.RowCount
                    Dim filtro As ToolStripComboBox = Parte(Of ToolStripComboBox)(f, "CmbFilterDxcc")
                    ' The filter shows its no-filter entry at start.
                    Assert.Equal("--FilterNone--", filtro.Text)
                    filtro.SelectedItem = "JAPAN"
                    ' Switching to a country and back to the no-filter entry must bring back the
                    ' same row count.
                    filtro.SelectedItem = "--FilterNone--"
                    Assert.Equal(tutte, griglia.RowCount)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DxccStatusShowsTheQsosOfTheCountryByBandAndMode()
        ConIlLog(
            Sub(bbl, cartella)
                ' VarDxcc and the title are set before Show, because the grid is read right after
                ' it with no message pumping.
                Using f As New FormStatusDxcc With {.VarDxcc = 230}
                    f.Text = "FEDERAL REPUBLIC OF GERMANY"
                    f.Show()
                    Dim griglia As DataGridView = Parte(Of DataGridView)(f, "GridDxcc")
                    ' The log's one QSO with entity 230 was on 20 m, so its call is in the first
                    ' row's 20 m column and the second row's cell is empty.
                    Assert.Equal("DL1ABC", griglia.Rows(0).Cells("_20M").Value)
                    Assert.Null(griglia.Rows(1).Cells("_20M").Value)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CustomAwardManagerCountsTheReferencesOfTheLog()
        ConIlLog(
            Sub(bbl, cartella)
                Using f As New FormGestioneMyAward()
                    f.Show()
                    Application.DoEvents()
                    ' With one custom award in MYAWARDS, the form opens with that award already
                    ' chosen.
                    Assert.Equal("MY_PARKS", Parte(Of ToolStripComboBox)(f, "CmbAward").Text)
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    ' The same reading as Totali, written out here because Totali takes a
                    ' FormGestioneAward.
                    Dim t As List(Of String) = Parte(Of FlowLayoutPanel)(f, "FlowAward").Controls.OfType(Of UCinfoaward)().Select(Function(u) Parte(Of Label)(u, "Lbl").Text.Trim()).ToList()
                    ' P-01 and P-02 make two.
                    Assert.Contains(bbl.GetResource("Str_RefCollegate") & " : 2", t)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CustomAwardChangeCallMovesTheCreditToThePickedQso()
        ConIlLog(
            Sub(bbl, cartella)
                ' P-01 credited on DL1ABC's QSO, and worked again with I2BBB
                bbl.ExecSqlParametri("UPDATE LogMYAWARDS SET AWD_GRANT=? WHERE IDQSO=?", "A", 1)
                ' P-01 again, on QSO id 3 and not credited.
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "LogMYAWARDS", "IDQSO,AWD_NAME,AWD_REF,AWD_GRANT,LOGNAME", 3, "MY_PARKS", "P-01", "", "MAINLOG")
                Using f As New FormGestioneMyAward()
                    f.Show()
                    Application.DoEvents()
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    Dim u As UCgriglia = Parte(Of UCgriglia)(f, "gAW")
                    Dim g As DataGridView = Parte(Of DataGridView)(u, "GridAward")
                    ' First picks the grid's first P-01 row. Its callsign cell becomes current,
                    ' and the change call is then checked on that cell.
                    g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("ref").Value = "P-01").Cells("callsign")
                    ' Change call, picking I2BBB's QSO in the list of stations
                    CambiaCall(u, "3|I2BBB")
                    ' After the change, the current cell shows the picked QSO's call.
                    Assert.Equal("I2BBB", g.CurrentCell.Value)
                End Using
                ' Rows(0) throws if the QSO has no row for the award.
                Dim credito = Function(id As Integer) bbl.TabellaParametri("SELECT AWD_GRANT FROM LogMYAWARDS WHERE IDQSO=? AND AWD_NAME=?", id, "MY_PARKS").Rows(0)(0).ToString()
                ' The credit has moved: QSO 3 now holds "A" and QSO 1 holds "N".
                Assert.Equal("A", credito(3))
                Assert.Equal("N", credito(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub NewCustomAwardIsSavedAndOpensForEditing()
        ConIlLog(
            Sub(bbl, cartella)
                ' The save shows message boxes. The timer outlives the form, so every box opened
                ' before the form is disposed is answered.
                Using t As Timer = RispondiSi()
                    ' isNewAward is set before Show.
                    Using f As New FormLog With {.isNewAward = True}
                        f.Show()
                        Parte(Of TextBox)(f, "TextMyAWDname").Text = "MY LAKES"
                        Parte(Of TextBox)(f, "TextMyAWDdescr").Text = "Lakes of Italy"
                        Parte(Of Button)(f, "BtnSaveMyaward").PerformClick()
                    End Using
                End Using
                ' The name typed with a space is stored as MY_LAKES, with entity 248, the code the
                ' log's QSOs give ITALY, the operator's country.
                Assert.Equal("248", bbl.ListOfMyAwards("MY_LAKES"))
                Using s As New FormSceltaMyAward()
                    s.Show()
                    Parte(Of ComboBox)(s, "CmbAwdName").SelectedItem = "MY_LAKES"
                    ' OK on the chooser opens a FormLog for the picked award, which is found
                    ' below.
                    Parte(Of Button)(s, "BtnOK").PerformClick()
                End Using
                ' Single holds because the first FormLog was already disposed; this one is
                ' disposed by its own Using.
                Using f As FormLog = Application.OpenForms.OfType(Of FormLog)().Single()
                    Assert.Equal("Lakes of Italy", Parte(Of TextBox)(f, "TextMyAWDdescr").Text)
                    ' The award's single entity shows as ITALY, checked.
                    Assert.Equal(New Object() {"ITALY"}, Parte(Of CheckedListBox)(f, "CheckDxcc").CheckedItems.Cast(Of Object)().ToArray())
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ReferenceFileOfACustomAwardNamedWithASpaceIsFoundUnderTheAwardsName()
        ConIlLog(
            Sub(bbl, cartella)
                Dim lista As String = Path.Combine(cartella, "lakes.txt")
                ' A header line, then one reference, with fields separated by semicolons.
                File.WriteAllText(lista, "REF;DESCRIPTION" & vbCrLf & "L-01;Lake Garda" & vbCrLf)
                Using t As Timer = RispondiSi()
                    Using f As New FormLog With {.isNewAward = True}
                        f.Show()
                        Parte(Of TextBox)(f, "TextMyAWDname").Text = "MY LAKES"
                        Parte(Of Button)(f, "BtnSaveMyaward").PerformClick()
                        ' the text file that the award's Load File button reads
                        GetType(FormLog).GetMethod("GetReferenceTxt", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {lista})
                    End Using
                End Using
                ' The description is found under the stored name MY_LAKES, not under the typed MY
                ' LAKES.
                Assert.Equal("Lake Garda", bbl.GetDescriptionMyAward("MY_LAKES", "L-01"))
            End Sub)
    End Sub

    <Fact>
    Public Sub QsoAwardPanelListsTheReferencesOfTheAward()
        ConIlLog(
            Sub(bbl, cartella)
                Using u As New UCvariAwards()
                    ' The QSO with id 3 in entity 248, the one carrying AB001.
                    u.LoadControlAward(New ClassBBlogger.QSOLOG With {.ID = 3, .CODEDXCC = 248, .CALLSIGN = "I2BBB", .DATAUTC_ON = New DateTime(2024, 3, 4), .COMMENT = ""})
                    ' First throws if the panel holds no DAI control.
                    Dim dai As UCaward = Parte(Of FlowLayoutPanel)(u, "FlowAW").Controls.OfType(Of UCaward)().First(Function(c) c.Type = ClassAward.CUSTOMERaward.DAI)
                    Parte(Of Button)(dai, "BtnInfoAW").PerformClick()
                    Dim g As DataGridView = Parte(Of DataGridView)(u, "DataGridAwd")
                    ' Both abbey references appear, with AB001 first.
                    Assert.Equal(2, g.RowCount)
                    Assert.Equal("AB001", g.Rows(0).Cells(0).Value)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub QsoAwardReferenceTakesATypedSpace()
        ConIlLog(
            Sub(bbl, cartella)
                Using u As New UCvariAwards()
                    u.LoadControlAward(New ClassBBlogger.QSOLOG With {.ID = 3, .CODEDXCC = 248, .CALLSIGN = "I2BBB", .DATAUTC_ON = New DateTime(2024, 3, 4), .COMMENT = ""})
                    Dim waip As UCaward = Parte(Of FlowLayoutPanel)(u, "FlowAW").Controls.OfType(Of UCaward)().First(Function(c) c.Type = ClassAward.CUSTOMERaward.WAIP)
                    Dim box As TextBox = Parte(Of TextBox)(waip, "TxtRefAW")
                    ' typed one key at a time at the caret
                    For Each c As Char In "[RM] ROMA"
                        box.SelectedText = c
                    Next
                    ' The typed spaces must stay in the text.
                    Assert.Equal("[RM] ROMA", box.Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ItalianProvinceOfAZipIsTheOneValidOnTheQsoDate()
        ConIlLog(
            Sub(bbl, cartella)
                ' the zip's province up to 2009, and the one that took it over in 2010
                Dim italy As String = Path.Combine(cartella, "FilesAward", "ITALY.mdb")
                ' The first row has only an end of validity, and the second starts the day after
                ' it, both for the same zip.
                Riga(italy, "ITALYCAP", "CCODE,CODE,PROVINCE,ZIP_DA,ZIP_A,VALID_UNTIL", "248", 72, "BARI", "70051", "70051", New DateTime(2009, 12, 31))
                Riga(italy, "ITALYCAP", "CCODE,CODE,PROVINCE,ZIP_DA,ZIP_A,VALID_FROM,VALID_UNTIL", "248", 110, "BARLETTA", "70051", "70051", New DateTime(2010, 1, 1), New DateTime(2099, 12, 31))
                ' GetItalianProvince returns "[CODE] PROVINCE". A QSO date before the switch
                ' selects the first row, and a later date selects the second.
                Assert.Equal(New Object() {"[72] BARI"}, New ClassAward().GetItalianProvince("70051", New DateTime(2005, 6, 1), 248, "").ToArray())
                Assert.Equal(New Object() {"[110] BARLETTA"}, New ClassAward().GetItalianProvince("70051", New DateTime(2024, 3, 4), 248, "").ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub QsoCustomAwardReferenceIsShownAndSaved()
        ConIlLog(
            Sub(bbl, cartella)
                ' the QSO window as the log view's Edit opens it
                Using f As New FormQSO With {.IDqso = 1}
                    f.Show()
                    ' Single holds because one custom award exists, so the panel has exactly one
                    ' control.
                    Dim parchi As UCaward = Parte(Of FlowLayoutPanel)(Parte(Of UCvariMyAwards)(f, "varMyAwards"), "FlowAW").Controls.OfType(Of UCaward)().Single()
                    Assert.Equal("P-01", Parte(Of TextBox)(parchi, "TxtRefAW").Text)
                    Parte(Of TextBox)(parchi, "TxtRefAW").Text = "P-09"
                    Parte(Of Button)(f, "BtnSave").PerformClick()
                End Using
                ' The save wrote the new reference to LogMYAWARDS.
                Assert.Equal("P-09", bbl.TabellaParametri("SELECT AWD_REF FROM LogMYAWARDS WHERE IDQSO=? AND AWD_NAME=?", 1, "MY_PARKS").Rows(0)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub SetAllCreditsCreditsTheListedQsos()
        ConIlLog(
            Sub(bbl, cartella)
                Using f As New FormGestioneAward With {.SHOWAWARD = 4}
                    f.Show()
                    Application.DoEvents()
                    Parte(Of ToolStripComboBox)(f, "CmbAward").Text = "DAI"
                    Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
                    ' Setting all credits shows message boxes, which are answered while it runs.
                    Using t As Timer = RispondiSi()
                        Parte(Of ToolStripButton)(f, "BtnSetAllCredits").PerformClick()
                    End Using
                    ' Only the third QSO has a DAI reference, so one QSO is credited.
                    Assert.Contains(bbl.GetResource("Str_accreditate") & " : 1", Totali(f))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EuraBonusTierJustBelowItsThresholdIsNotReached()
        ConIlLog(
            Sub(bbl, cartella)
                Using uc As New UCbonusAward()
                    ' 145 of the 242 EURA references is 59.9 %: BASIC (50 %) is reached, BRONZE (60 %) is not
                    uc.LoadBonus(ClassAward.tipoAward.EURA, New ClassAward.BandeOM With {.TotQslY = 145})
                    Assert.StartsWith("BASIC Level Ok", Parte(Of Label)(uc, "LblBasic").Text)
                    ' The unmet tier shows its name followed by the String143 resource.
                    Assert.Equal("BRONZE : " & bbl.GetResource("String143"), Parte(Of Label)(uc, "LblBronze").Text)
                End Using
            End Sub)
    End Sub
End Class
