Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

''' <summary>The logging jobs on the log open in the log view: new QSO, fast QSO, edit, delete, duplicates, search.</summary>
Public Class QsoTests

    ''' <summary>
    ''' Counts the grid rows whose CALLSIGN cell equals the call: 0 when absent, more than 1 if it
    ''' appears more than once.
    ''' </summary>
    Private Shared Function Righe(ByVal g As DataGridView, ByVal callsign As String) As Integer
        Return g.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells("CALLSIGN").Value) = callsign)
    End Function

    ''' <summary>The call's row made the current one, as a click on it does.</summary>
    Private Shared Sub Seleziona(ByVal g As DataGridView, ByVal callsign As String)
        ' First throws if no row has the call. CurrentCell is set before ClearSelection, so the
        ' row ends up current and is the only one selected.
        Dim riga = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("CALLSIGN").Value) = callsign)
        g.CurrentCell = riga.Cells("CALLSIGN")
        g.ClearSelection()
        riga.Selected = True
    End Sub

    ''' <summary>
    ''' Three QSOs are saved and their windows closed, so the grid has a first, a middle and a last
    ''' row for the delete tests.
    ''' </summary>
    Private Shared Function LoggaTre(ByVal l As LogAperto) As String()
        Dim chiamate = {"DL1ABC", "OE1XYZ", "F5ABC"}
        For Each c In chiamate
            l.Logga(c).Close()
        Next
        Return chiamate
    End Function

    <Fact>
    Public Sub NewQsoIsSavedInTheOpenLogWithItsCountryAndShownInTheLogView()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            Dim r = l.Qso("DL1ABC")
            Assert.Equal(1, r.Rows.Count)
            ' 230 is the country code the IOTA test's table row gives for the Federal Republic of
            ' Germany.
            Assert.Equal(230, CInt(r.Rows(0)("CODEDXCC")))
            Assert.Equal("IK0TST", CStr(r.Rows(0)("MYCALL")))
            ' The grid holds the new QSO exactly once.
            Assert.Equal(1, Righe(l.Griglia, "DL1ABC"))
        End Using
    End Sub

    ''' <summary>
    ''' The QSO window already holds a saved QSO with this call. Writing the same call must paint
    ''' TextCall red, while a call not in the log leaves it white.
    ''' </summary>
    <Fact>
    Public Sub CallAlreadyWorkedOnTheSameBandAndModeShowsRedInTheQsoWindow()
        Using l As New LogAperto()
            Dim f = l.Logga("DL1ABC")
            Dim q As New ClassBBlogger.QSOLOG()
            ' The view is Nothing here, because only the call matters to WriteCallToQso.
            l.Bbl.ClearQSO(q, Nothing)
            q.CALLSIGN = "DL1ABC"
            f.WriteCallToQso(q, True)
            Assert.Equal(Drawing.Color.Red, Parte(Of TextBox)(f, "TextCall").BackColor)
            q.CALLSIGN = "DL2XYZ"
            f.WriteCallToQso(q, True)
            Assert.Equal(Drawing.Color.White, Parte(Of TextBox)(f, "TextCall").BackColor)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The band is set to 20m first. A frequency of 29.6 MHz is then typed, and leaving the field
    ''' must move the band to 10m while keeping the typed value instead of 10m's default.
    ''' </summary>
    <Fact>
    Public Sub FrequencyTypedHighInAnotherBandIsKeptWhenTheBandFollowsIt()
        Using l As New LogAperto()
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            q.CALLSIGN = "DL1ABC"
            l.Logger.NewQso(q, False)
            Dim f = Application.OpenForms("FormQSO")
            Parte(Of ComboBox)(f, "CmbBanda").Text = "20m"
            ' 29.6 MHz is in 10 m, whose default frequency starts with 28
            Parte(Of TextBox)(f, "TextFreq").Text = "29.6000"
            ' The Leave handler is invoked by reflection because focus never moves in the test.
            Chiama(f, "TextFreq_Leave", f, EventArgs.Empty)
            Assert.Equal("10m", Parte(Of ComboBox)(f, "CmbBanda").Text)
            Assert.Equal("29.6000", Parte(Of TextBox)(f, "TextFreq").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FastQsoGoesThroughItsBufferIntoTheLog()
        Using l As New LogAperto()
            Dim f As New FormQSOFast()
            ' The form's UpdateGridLog event is wired by hand to the log view's refresh, so the
            ' buffered QSO can reach the grid.
            AddHandler f.UpdateGridLog, AddressOf l.Logger.RefreshLogAfterInsert
            f.Show()
            Parte(Of TextBox)(f, "TextCall").Text = "OE1XYZ"
            Parte(Of Button)(f, "BtnSave").PerformClick()
            ' the form's thread writes the buffered QSO and hands it to the log view
            Attendi(Function() Righe(l.Griglia, "OE1XYZ") = 1, 20)
            f.Close()
            Assert.Equal(1, Righe(l.Griglia, "OE1XYZ"))
            Assert.Equal(206, CInt(l.Qso("OE1XYZ").Rows(0)("CODEDXCC")))
        End Using
    End Sub

    <Fact>
    Public Sub QsoSelectedInTheLogViewIsEditedAndSaved()
        Using l As New LogAperto()
            l.Logga("OE1XYZ").Close()
            ' The ID is kept to find the same row in the grid after the edit.
            Dim id = CInt(l.Qso("OE1XYZ").Rows(0)("ID"))
            Seleziona(l.Griglia, "OE1XYZ")
            l.Logger.ModificaQSO()
            Dim f = Application.OpenForms("FormQSO")
            Assert.Equal("OE1XYZ", Parte(Of TextBox)(f, "TextCall").Text)
            Parte(Of TextBox)(f, "TextNameOM").Text = "HANS"
            Parte(Of Button)(f, "BtnSave").PerformClick()
            Assert.Equal("HANS", CStr(l.Qso("OE1XYZ").Rows(0)("NAMEOM")))
            ' The grid row with that ID shows the new name, so the log view was refreshed as well
            ' as the table.
            Assert.Equal("HANS", CStr(l.Griglia.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("ID").Value) = id).Cells("NAMEOM").Value))
        End Using
    End Sub

    <Fact>
    Public Sub NewQsoOlderThanTheTopRowIsTheOneSelectedInTheLogView()
        Using l As New LogAperto()
            ' a QSO of tomorrow already in the log, so the new one sorts below it
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            ' A QSO dated a day ahead is written straight to the table. OpenDBLog, which is
            ' private, reloads the grid so that QSO sorts above the new one. The new QSO must
            ' still be the only row selected.
            q.CALLSIGN = "F5ABC" : q.DATAUTC_ON = Now.AddDays(1) : q.DATAUTC_OFF = q.DATAUTC_ON
            l.Bbl.WriteNewQso(q, False, False)
            Chiama(l.Logger, "OpenDBLog")
            l.Logga("DL1ABC").Close()
            Assert.Equal({"DL1ABC"}, l.Griglia.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CALLSIGN").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub QsoDeletedFromTheLogViewLeavesLogAndGrid()
        Using l As New LogAperto()
            Dim chiamate = LoggaTre(l)
            ' the middle row, neither the first nor the last
            Dim via = CStr(l.Griglia.Rows(1).Cells("CALLSIGN").Value)
            Seleziona(l.Griglia, via)
            ' Durante answers Yes to the delete confirmation.
            Durante(Sub() Parte(Of ToolStripMenuItem)(l.Logger, "MenuEliminaQSO").PerformClick())
            Assert.Equal(0, l.Qso(via).Rows.Count)
            For Each c In chiamate
                ' The expected count is 0 for the deleted call and 1 for each of the others.
                Assert.Equal(If(c = via, 0, 1), Righe(l.Griglia, c))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub QsoDeletedFromTheSearchLeavesItsOwnRowOfTheLogView()
        Using l As New LogAperto()
            Dim chiamate = LoggaTre(l)
            ' the middle row of the log view, neither the first nor the last
            Dim via = CStr(l.Griglia.Rows(1).Cells("CALLSIGN").Value)
            Dim trovati As New List(Of String)
            Dim idVisibile As Boolean = True
            ' The search window is modal, so the search and the delete run in Durante's timer
            ' callback once FormRicerche is open. The results go into locals that are checked
            ' after the window closes.
            Durante(Sub() l.Logger.SearchLog(), "FormRicerche",
                    Sub(f)
                        Parte(Of TextBox)(f, "TextFind").Text = via
                        Chiama(f, "AvviaRicerca")
                        Dim g = Parte(Of DataGridView)(f, "GridFound")
                        trovati.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CALLSIGN").Value)))
                        ' The ID column must be hidden in the results grid.
                        idVisibile = g.Columns("ID").Visible
                        g.Rows(0).Selected = True
                        Parte(Of ToolStripMenuItem)(f, "MenuEliminaQSO").PerformClick()
                        f.Close()
                    End Sub)
            ' The search finds only the typed call.
            Assert.Equal({via}, trovati)
            Assert.False(idVisibile)
            Assert.Equal(0, l.Qso(via).Rows.Count)
            For Each c In chiamate
                Assert.Equal(If(c = via, 0, 1), Righe(l.Griglia, c))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SpeedSearchFindsTheQsosOfAReference()
        Using l As New LogAperto()
            ' The QSO is saved with the IOTA reference that the speed search must offer.
            l.Logga("OE1XYZ", "EU-005").Close()
            Using f As New FormSpeedSearch()
                f.Show()
                ' IOTA is chosen at load and the log's IOTA references are offered
                Assert.Equal("EU-005", Parte(Of ComboBox)(f, "CmbSearch").Text)
                Parte(Of Button)(f, "BtnSearch").PerformClick()
                Dim g = Parte(Of DataGridView)(f, "DGresult")
                Assert.Equal(1, g.Rows.Count)
                Assert.Equal("OE1XYZ", CStr(g.Rows(0).Cells("CALLSIGN").Value))
                f.Close()
            End Using
        End Using
    End Sub
End Class
