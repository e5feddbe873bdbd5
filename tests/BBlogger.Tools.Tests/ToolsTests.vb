Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

''' <summary>The log-management and tools jobs: logs, columns, filters, managers, expeditions, history, searches, settings.</summary>
Public Class ToolsTests

    <Fact>
    Public Sub SecondLogIsCreatedByFormLogForTheOperator()
        Using p As New Programma()
            Using f As New FormLog()
                f.Show()
                ' The name is typed with a space; the log is looked up afterwards as "Second_Log",
                ' so the space must come back as an underscore.
                Parte(Of TextBox)(f, "TextLog").Text = "Second Log"
                ' Durante with no steps only answers the message boxes the save may show.
                Durante(Sub() Parte(Of Button)(f, "Button2").PerformClick())
            End Using
            Dim v = p.Bbl.GetMyVistaData("Second_Log")
            Assert.Equal("IK0TST", v.MYCALL)
            Assert.Equal(ClassBBlogger.TipoLOG.HUNTER, v.TIPOLOG)
            ' Two logs: TestLog, which Programma creates, plus the one saved here.
            Assert.Equal(2, p.Bbl.GetAllLogName().Count)
        End Using
    End Sub

    <Fact>
    Public Sub LogChosenInFormSceltaLogOpensInTheMainWindowAndIsKeptAsLastLogUsed()
        Using p As New Programma()
            ' A second log of the operator, so the chooser has one to switch to.
            p.Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", "IK0TST", "Contest", 0, "", "")
            Using b = p.Principale()
                ' Programma stored LastLogUsed as TestLog, and the main window opens that log.
                Assert.Equal("TestLog", Vista().LOGNAME)
                Durante(Sub() b.ScegliunLog(), "FormSceltaLog", Sub(f)
                                                                   Parte(Of ComboBox)(f, "CmbLogName").Text = "Contest"
                                                                   Parte(Of Button)(f, "BtnOK").PerformClick()
                                                               End Sub)
                ' Switching the log replaces the view and rebinds the grid asynchronously, so the
                ' test waits up to 20 seconds for both before asserting.
                Attendi(Function() Vista().LOGNAME = "Contest" AndAlso Griglia()?.DataSource IsNot Nothing, 20)
                Assert.Equal("Contest", Vista().LOGNAME)
                Assert.Equal("Contest", Ini("LastLogUsed"))
                Assert.NotNull(Griglia().DataSource)
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ColumnLeftOutInFormLogColumnsLeavesTheLogView()
        Using p As New Programma()
            Using b = p.Principale()
                Assert.True(Griglia().Columns.Contains("QTH"))
                Durante(Sub() Call New FormLogColumns().ShowDialog(), "FormLogColumns", Sub(f)
                                                                                      Dim c = Parte(Of CheckedListBox)(f, "CheckColumns")
                                                                                      ' QTH is unchecked by finding its item by text
                                                                                      ' rather than by a fixed index.
                                                                                      c.SetItemChecked(c.Items.IndexOf("QTH"), False)
                                                                                      Parte(Of Button)(f, "BtnOk").PerformClick()
                                                                                  End Sub)
                ' The column list is saved in BBLconfig.ini, and an unchecked column is written
                ' with "(0)".
                Assert.Contains("QTH(0)", Ini("ColumnsDefault"))
                ' The grid is rebuilt from the saved list; the wait ends only once a bound grid
                ' without QTH exists.
                Attendi(Function() Griglia() IsNot Nothing AndAlso Griglia().DataSource IsNot Nothing AndAlso Not Griglia().Columns.Contains("QTH"), 20)
                Assert.False(Griglia().Columns.Contains("QTH"))
                Assert.True(Griglia().Columns.Contains("CALLSIGN"))
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HiddenColumnMovedUpInFormLogColumnsStaysHidden()
        Using p As New Programma()
            ' A known starting order with QTH hidden, so the move can be checked exactly.
            Ini("ColumnsDefault") = "CALLSIGN(1),BANDA(1),QTH(0)"
            Durante(Sub() Call New FormLogColumns().ShowDialog(), "FormLogColumns", Sub(f)
                                                                                  Dim c = Parte(Of CheckedListBox)(f, "CheckColumns")
                                                                                  c.SelectedIndex = c.Items.IndexOf("QTH")
                                                                                  ' With QTH selected, one step up swaps it with
                                                                                  ' BANDA.
                                                                                  Parte(Of Button)(f, "BtnUp").PerformClick()
                                                                                  Parte(Of Button)(f, "BtnOk").PerformClick()
                                                                              End Sub)
            ' QTH moves ahead of BANDA and keeps its "(0)"; StartsWith with a trailing comma
            ' because the saved list goes on with more columns after these three.
            Assert.StartsWith("CALLSIGN(1),QTH(0),BANDA(1),", Ini("ColumnsDefault"))
        End Using
    End Sub

    <Fact>
    Public Sub FilteredLogTakesTheQsosOfTheSourceLogThatMatchTheFilter()
        Using p As New Programma()
            ' Three QSOs, two of them on 20m, so the filter has something to leave out.
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            p.Qso("TestLog", "DL2XYZ", "20m", "GERMANY", #2024-03-03 12:00#)
            Dim f As New FormFilter()
            ' Removing these two pages before the form is shown leaves the filter page; the merge
            ' test below removes TabFilter instead and keeps TabLogLog.
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabLogLog"))
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabBufferFilter"))
            ' The steps run in this order, each only when its window is open and no message box is
            ' pending: choose the source log, set the filter, then name the new log in the window
            ' titled "Filtered Log".
            Durante(Sub() f.ShowDialog(),
                    ("FormSceltaLog", Sub(s)
                                          Parte(Of ComboBox)(s, "CmbLogName").Text = "TestLog"
                                          Parte(Of Button)(s, "BtnOK").PerformClick()
                                      End Sub),
                    ("FormFilter", Sub(x)
                                       Parte(Of ComboBox)(x, "CmbField").Text = "BAND"
                                       Parte(Of ComboBox)(x, "CmbBand").Text = "20m"
                                       ' Posted so that OK, which opens the naming window, runs
                                       ' after this step has returned and the timer can drive the
                                       ' next step.
                                       x.BeginInvoke(Sub() Parte(Of Button)(x, "BtnOk").PerformClick())
                                   End Sub),
                    ("Filtered Log", Sub(x)
                                         ' The naming window is driven by its first TextBox and
                                         ' first Button.
                                         x.Controls.OfType(Of TextBox).First().Text = "Only 20"
                                         x.Controls.OfType(Of Button).First().PerformClick()
                                     End Sub))
            f.Dispose()
            ' "Only 20" is stored as "Only_20", and Calls sorts by callsign: DL1ABC and DL2XYZ are
            ' on 20m, while OE1XYZ on 40m is left out.
            Assert.Equal("DL1ABC,DL2XYZ", p.Calls("Only_20"))
            Assert.Equal("IK0TST", p.Bbl.GetMyVistaData("Only_20").MYCALL)
        End Using
    End Sub

    <Fact>
    Public Sub FilteredLogWithContainsTakesTheBandChosenInItsList()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            Dim f As New FormFilter()
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabLogLog"))
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabBufferFilter"))
            Durante(Sub() f.ShowDialog(),
                    ("FormSceltaLog", Sub(s)
                                          Parte(Of ComboBox)(s, "CmbLogName").Text = "TestLog"
                                          Parte(Of Button)(s, "BtnOK").PerformClick()
                                      End Sub),
                    ("FormFilter", Sub(x)
                                       Parte(Of ComboBox)(x, "CmbField").Text = "BAND"
                                       ' With the "$" operator and band 20m, only DL1ABC of the
                                       ' two QSOs must be copied.
                                       Parte(Of ComboBox)(x, "CmbFilter").Text = "$"
                                       Parte(Of ComboBox)(x, "CmbBand").Text = "20m"
                                       x.BeginInvoke(Sub() Parte(Of Button)(x, "BtnOk").PerformClick())
                                   End Sub),
                    ("Filtered Log", Sub(x)
                                         x.Controls.OfType(Of TextBox).First().Text = "Has 20"
                                         x.Controls.OfType(Of Button).First().PerformClick()
                                     End Sub))
            f.Dispose()
            Assert.Equal("DL1ABC", p.Calls("Has_20"))
        End Using
    End Sub

    <Fact>
    Public Sub LogMergedIntoAnotherLogBringsItsQsosThere()
        Using p As New Programma()
            ' A second log, Portable, whose QSO is merged into TestLog.
            p.Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES, CUSTOMMODES) VALUES (?, ?, ?, ?, ?, ?)", "IK0TST", "Portable", 0, "", "", "FT8;")
            p.Qso("Portable", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            Dim ricarica As Boolean = False
            Dim f As New FormFilter()
            ' ReloadLog must fire, so the caller can reload the open log after the merge.
            AddHandler f.ReloadLog, Sub() ricarica = True
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabFilter"))
            Parte(Of TabControl)(f, "TabControl1").TabPages.Remove(Parte(Of TabPage)(f, "TabBufferFilter"))
            Durante(Sub() f.ShowDialog(), "FormFilter", Sub(x)
                                                            Parte(Of ComboBox)(x, "CmbLogSource").Text = "Portable"
                                                            Parte(Of ComboBox)(x, "CmbLogDest").Text = "TestLog"
                                                            x.BeginInvoke(Sub() Parte(Of Button)(x, "BtnLogLog").PerformClick())
                                                        End Sub)
            f.Dispose()
            Assert.True(ricarica)
            ' TestLog now holds its own OE1XYZ plus DL1ABC from Portable, listed in callsign
            ' order.
            Assert.Equal("DL1ABC,OE1XYZ", p.Calls("TestLog"))
        End Using
    End Sub

    <Fact>
    Public Sub ManagerSavedInFormManagerIsListedAndFound()
        Using p As New Programma()
            Dim f As New FormManager()
            f.Show()
            Parte(Of TabControl)(f, "TabControl1").SelectedTab = Parte(Of TabPage)(f, "TabNewManager")
            Parte(Of TextBox)(f, "TextCall").Text = "ZZ9ZZ"
            Parte(Of TextBox)(f, "TextManager").Text = "IK0MGR"
            Parte(Of Button)(f, "Btnsave").PerformClick()
            Dim griglia = Parte(Of DataGridView)(f, "DataGridMng")
            ' Saving refreshes the grid, and the wait of up to 10 seconds ends as soon as the new
            ' row is listed.
            Attendi(Function() griglia.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("callsign").Value) = "ZZ9ZZ"), 10)
            ' Single also fails if the save listed the callsign twice.
            Assert.Equal("IK0MGR", CStr(griglia.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("callsign").Value) = "ZZ9ZZ").Cells("manager").Value))
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 0
            ' Taken as Object and used late-bound, so the calls need no specific control type.
            Parte(Of Object)(f, "TextFind").Text = "ZZ9ZZ"
            Parte(Of Object)(f, "BtnFindCall").PerformClick()
            ' The search moves the grid's current row onto the callsign found.
            Assert.Equal("ZZ9ZZ", CStr(griglia.CurrentRow.Cells("callsign").Value))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QslManagerListsTheQsosWhoseQslIsNotReceived()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            ' OE1XYZ is marked received, and DL1ABC keeps the "N" that Programma.Qso writes, so
            ' only DL1ABC should be listed.
            p.Bbl.ExecSqlParametri("UPDATE mylog SET QSLR=? WHERE CALLSIGN=?", "Y", "OE1XYZ")
            Dim f As New FormQslMan()
            f.Show()
            Parte(Of ToolStripItem)(f, "ToolQslNotRx").PerformClick()
            Dim g = Parte(Of DataGridView)(f, "GridQsl")
            Assert.Equal({"DL1ABC"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CALLSIGN").Value)).ToArray())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SettingsWindowSavesItsChoicesInBBLconfigWhenClosedWithEscapeAndShowsThemAgain()
        Using p As New Programma()
            Dim f As New FormMaintenance()
            f.Show()
            Parte(Of TextBox)(f, "txtRtrUDP").Text = "12345"
            Parte(Of TextBox)(f, "txtNote1").Text = "QSO to rig"
            Parte(Of CheckBox)(f, "CheckAutoComplete").Checked = True
            ' Escape goes through OnKeyDown, which must both save and dispose the window.
            Chiama(f, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            Assert.True(f.IsDisposed)
            ' Unlike Ini, which is fixed to MainConfiguration, this reads a key from any section.
            Dim leggi = Function(s As String, k As String) CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {s, k}))
            ' The rotator port box is saved under Rotator/Port, and the checked box is saved as
            ' "1".
            Assert.Equal("12345", leggi("Rotator", "Port"))
            Assert.Equal("1", leggi("MainConfiguration", "CompleteCallsign"))
            ' A new instance must load the three saved values back into its controls.
            Dim g As New FormMaintenance()
            g.Show()
            Assert.Equal("12345", Parte(Of TextBox)(g, "txtRtrUDP").Text)
            Assert.Equal("QSO to rig", Parte(Of TextBox)(g, "txtNote1").Text)
            Assert.True(Parte(Of CheckBox)(g, "CheckAutoComplete").Checked)
            g.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Adds the DXpedition log with TIPOLOG 1 and makes it the current view in VistaLogOM, which is
    ''' the log FormExpedition saves into.
    ''' </summary>
    Private Shared Sub LogSpedizione(ByVal p As Programma)
        p.Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, AWD_REF, AWD_ENUM, EXPTYPE, FAVORITEBANDS, FAVORITEMODES, CUSTOMMODES) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                               "IK0TST", "DXpedition", 1, "I-001", "1;0", "IOTA", "", "", "FT8;")
        Globale.GetField("VistaLogOM").SetValue(Nothing, p.Bbl.GetMyVistaData("DXpedition"))
    End Sub

    <Fact>
    Public Sub ExpeditionQsoIsLoggedWithItsCountryInTheExpeditionLog()
        Using p As New Programma()
            LogSpedizione(p)
            Dim f As New FormExpedition()
            f.Show()
            Dim call1 = Parte(Of TextBox)(f, "TextCall")
            call1.Text = "DL1ABC"
            ' Set after Text, because assigning Text from code clears Modified.
            call1.Modified = True
            ' Fills the station's data for the call, including the country code that is checked
            ' after the save.
            Chiama(f, "FindDataCall")
            Durante(Sub() Parte(Of Button)(f, "BtnSave").PerformClick())
            f.Close()
            Dim r = p.Bbl.TabellaParametri("SELECT * FROM mylog WHERE LOGNAME=? AND CALLSIGN=?", "DXpedition", "DL1ABC")
            Assert.Equal(1, r.Rows.Count)
            ' The code comes from the lookup and not from Programma.Qso, which writes 0, and
            ' TIPO_LOG 1 matches the log's TIPOLOG.
            Assert.Equal(230, CInt(r.Rows(0)("CODEDXCC")))
            Assert.Equal(1, CInt(r.Rows(0)("TIPO_LOG")))
        End Using
    End Sub

    <Fact>
    Public Sub ExpeditionQsoWithoutLocatorAndQrbIsLogged()
        Using p As New Programma()
            LogSpedizione(p)
            Dim f As New FormExpedition()
            f.Show()
            Dim call1 = Parte(Of TextBox)(f, "TextCall")
            call1.Text = "DL1ABC"
            call1.Modified = True
            Chiama(f, "FindDataCall")
            ' no locator known for the station, so no distance either
            Parte(Of TextBox)(f, "TextLOC").Text = ""
            Parte(Of TextBox)(f, "Textqrb").Text = ""
            Durante(Sub() Parte(Of Button)(f, "BtnSave").PerformClick())
            f.Close()
            Dim r = p.Bbl.TabellaParametri("SELECT * FROM mylog WHERE LOGNAME=? AND CALLSIGN=?", "DXpedition", "DL1ABC")
            ' Even with the locator and distance blanked, exactly one row must be written.
            Assert.Equal(1, r.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PartialCallsWindowOfTheExpeditionOffersTheCallsOfTheLogAndFillsTheOneChosen()
        Using p As New Programma()
            LogSpedizione(p)
            p.Qso("DXpedition", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("DXpedition", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            Dim f As New FormExpedition()
            f.Show()
            ' With partial calls on, typing in TextCall opens FormExpCalls, which is then found by
            ' name among the open forms.
            Parte(Of CheckBox)(f, "CheckPartial").Checked = True
            Parte(Of TextBox)(f, "TextCall").Text = "L1"
            Dim c = CType(Application.OpenForms("FormExpCalls"), FormExpCalls)
            Dim lista = Parte(Of ListView)(c, "ListCalls")
            ' Only DL1ABC contains "L1"; OE1XYZ does not.
            Assert.Equal({"DL1ABC"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            lista.Items(0).Selected = True
            ' Enter in the list copies the selected call back into the expedition's call box.
            Chiama(c, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("DL1ABC", Parte(Of TextBox)(f, "TextCall").Text)
            f.Close()
            c.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QsoHistoryListsTheQsosWithTheCallOfTheOpenLog()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "DL1ABC", "40m", "GERMANY", #2024-03-05 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            ' Parcall is set before Show, so the history is loaded for DL1ABC.
            Dim f As New FormStoricoQso With {.Parcall = "DL1ABC"}
            f.Show()
            Dim g = Parte(Of DataGridView)(f, "GridQso")
            ' Both DL1ABC QSOs are listed, newest first: 40m on 03-05, then 20m on 03-01; OE1XYZ
            ' is excluded.
            Assert.Equal({"40m", "20m"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("BAND").Value)).ToArray())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QsoFoundByBandInTheSearchIsMarkedQslReceived()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            Dim f As New FormRicerche()
            f.Show()
            ' With search kind 6 and "40m" as the value, only OE1XYZ must be found.
            Parte(Of ComboBox)(f, "CmbFind").SelectedIndex = 6
            Parte(Of ComboBox)(f, "CmbJolly").Text = "40m"
            Chiama(f, "AvviaRicerca")
            Dim g = Parte(Of DataGridView)(f, "GridFound")
            Assert.Equal({"OE1XYZ"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CALLSIGN").Value)).ToArray())
            g.Rows(0).Selected = True
            ' The menu acts on the selected row and updates both the grid cell and mylog.
            Parte(Of ToolStripMenuItem)(f, "MenuQslRY").PerformClick()
            Assert.Equal("Y", CStr(g.Rows(0).Cells("QSLr").Value))
            f.Close()
            ' Only the QSO found is changed; DL1ABC keeps its "N".
            Assert.Equal("Y", CStr(p.Bbl.TabellaParametri("SELECT QSLR FROM mylog WHERE CALLSIGN=?", "OE1XYZ").Rows(0)(0)))
            Assert.Equal("N", CStr(p.Bbl.TabellaParametri("SELECT QSLR FROM mylog WHERE CALLSIGN=?", "DL1ABC").Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub AwardListChosenInTheDataViewerIsShown()
        Using p As New Programma()
            ' Opens the IOTA award database through the program's own class, so the row goes into
            ' the same file the viewer reads.
            Dim aw As New ClassAward()
            aw.OpenConnToDBAward("IOTA")
            ' the program's OleDb stand-in (System.Data.OleDb.OleDbCommand of BBlogger.exe) on the award database
            Dim c As Object = Activator.CreateInstance(GetType(ClassAward).Assembly.GetType("System.Data.OleDb.OleDbCommand"), "INSERT INTO IOTA (IOTA_REF, island_name, Country, name_island, Code) VALUES (?, ?, ?, ?, ?)", aw.ObjConDBAward)
            For Each v In {"EU-005", "Great Britain", "England", "Great Britain", "G"}
                c.Parameters.AddWithValue("?", v)
            Next
            c.ExecuteNonQuery()
            ' Closed before the viewer opens its own connection to the same database.
            aw.ObjConDBAward.Close()
            Dim f As New FormDataViewer()
            f.Show()
            Parte(Of ToolStripComboBox)(f, "CmbDatabase").Text = "IOTA_ISLANDS"
            Parte(Of ToolStripButton)(f, "BtnView").PerformClick()
            Dim g = Parte(Of DataGridView)(f, "GridDB")
            Assert.True(g.Visible)
            ' The IOTA list starts empty, so the inserted island is row 0, and its IOTA_REF
            ' appears in the viewer's REF column.
            Assert.Equal("EU-005", CStr(g.Rows(0).Cells("REF").Value))
            f.Close()
        End Using
    End Sub
End Class
