Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Swl.Tests.LogSwl

''' <summary>The short-wave listener's jobs: his log, the stations heard, the SWL QSLs and the WSJT-I settings.</summary>
Public Class SwlTests

    <Fact>
    Public Sub FormLogCreatesAnSwlLogForAListener()
        ' Only the listener is registered as operator. Apri is not called, because the log does
        ' not exist yet.
        Using l As New LogSwl()
            Dim f As New FormLog()
            f.Show()
            ' The log type comes preselected as SWL because the operator saved is a listener.
            Assert.Equal("SWL", Parte(Of ComboBox)(f, "CmbTipoLog").Text)
            Parte(Of TextBox)(f, "TextLog").Text = "Ascolti"
            ' Durante answers the confirmation box while the click runs. Its text is compared with
            ' the resource, so the check holds in any language.
            Assert.Contains(Durante(Sub() Parte(Of Button)(f, "Button2").PerformClick()), Function(t) t = l.Bbl.GetResource("MsgLogCreateok"))
            Dim v = l.Bbl.TabellaParametri("SELECT * FROM viste WHERE LOGNAME=?", "Ascolti")
            ' Exactly one row, so the click created one log and nothing else.
            Assert.Equal(1, v.Rows.Count)
            Assert.Equal(CInt(ClassBBlogger.TipoLOG.SWL), CInt(v.Rows(0)("TIPOLOG")))
            Assert.Equal(Ascoltatore, CStr(v.Rows(0)("MYCALL")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardIsSavedIntoTheSwlLogAndShownInTheLogView()
        Using l As New LogSwl()
            l.Apri()
            ' Ascolta returns the FormSwl still open after Save; closing it leaves the stored row.
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim r = l.Ascolti("DL1ABC")
            Assert.Equal(1, r.Rows.Count)
            Assert.Equal("OE1XYZ", CStr(r.Rows(0)("CALLSIGN2")))
            ' The DXCC code is filled in on save from the callsign, since Ascolta sets none.
            Assert.Equal(230, CInt(r.Rows(0)("CODEDXCC")))
            Assert.Equal(CInt(ClassBBlogger.TipoLOG.SWL), CInt(r.Rows(0)("TIPO_LOG")))
            ' Matching the stored ID in the grid shows the log view was refreshed after the save.
            Assert.Contains(l.Griglia.Rows.Cast(Of DataGridViewRow), Function(g) CInt(g.Cells("ID").Value) = CInt(r.Rows(0)("ID")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardJustBeforeMidnightEndsOnTheNextDay()
        Using l As New LogSwl()
            l.Apri()
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            q.CALLSIGN = "DL1ABC"
            l.Logger.NewQso(q, False)
            Dim f = Application.OpenForms("FormSwl")
            ' the clock stopped by hand and the start set to 23:59:30; the end follows a minute later
            Parte(Of Button)(f, "BtnDate").PerformClick()
            Parte(Of DateTimePicker)(f, "DatePicker").Value = New Date(2024, 3, 9)
            Parte(Of DateTimePicker)(f, "TimePicker").Value = New Date(2024, 3, 9, 23, 59, 30)
            Parte(Of TextBox)(f, "TextCall2").Text = "OE1XYZ"
            Parte(Of Button)(f, "BtnSave").PerformClick()
            Dim r = l.Ascolti("DL1ABC").Rows(0)
            Assert.Equal(New Date(2024, 3, 9, 23, 59, 30), CDate(r("DATAUTC")))
            ' Start 23:59:30 on 9 March plus one minute gives 00:00:30, so the end date moves to
            ' 10 March.
            Assert.Equal(New Date(2024, 3, 10, 0, 0, 30), CDate(r("DATAUTCOFF")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardSelectedInTheLogViewIsEditedAndSaved()
        Using l As New LogSwl()
            l.Apri()
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim id = CInt(l.Ascolti("DL1ABC").Rows(0)("ID"))
            ' Every row's Selected is set, true only for the saved ID, so ModificaQSO opens
            ' exactly that row.
            For Each r As DataGridViewRow In l.Griglia.Rows
                r.Selected = CInt(r.Cells("ID").Value) = id
            Next
            l.Logger.ModificaQSO()
            Dim f = Application.OpenForms("FormSwl")
            ' The window opens with the stored values, the station worked among them.
            Assert.Equal("OE1XYZ", Parte(Of TextBox)(f, "TextCall2").Text)
            Parte(Of TextBox)(f, "TextCall2").Text = "OK1ZZZ"
            Parte(Of Button)(f, "BtnSave").PerformClick()
            ' Rows(0) still holds the only row, so the edit updated it instead of adding one.
            Assert.Equal("OK1ZZZ", CStr(l.Ascolti("DL1ABC").Rows(0)("CALLSIGN2")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardAgainShowsRedAndIsNotSavedTwice()
        Using l As New LogSwl()
            l.Apri()
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim f As FormSwl = Nothing
            ' The second save runs inside Durante because the duplicate raises a message box,
            ' which would otherwise block the test.
            Dim testi = Durante(Sub() f = l.Ascolta("DL1ABC", "OE1XYZ"))
            Assert.Equal(Drawing.Color.Red, Parte(Of TextBox)(f, "TextCall").BackColor)
            Assert.Contains(testi, Function(t) t.Contains("Duplicate"))
            f.Close()
            ' Even with the box answered Yes, the count stays at one.
            Assert.Equal(1, l.Ascolti("DL1ABC").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub QslToSwlFromAnOmsQsoQueuesTheCardAndListsTheListenersReport()
        Using l As New LogSwl()
            ' Apri(True) opens an operator's HUNTER log, so NewQso opens FormQSO instead of
            ' FormSwl.
            l.Apri(True)
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            q.CALLSIGN = "DL1ABC"
            l.Logger.NewQso(q, False)
            Dim f = Application.OpenForms("FormQSO")
            Parte(Of Button)(f, "BtnSave").PerformClick()
            f.Close()
            ' The ID is read from the database to find the same QSO among the grid rows.
            Dim id = CInt(l.Bbl.TabellaParametri("SELECT ID FROM mylog WHERE CALLSIGN=?", "DL1ABC").Rows(0)("ID"))
            ' the QSO opened again from the log view, its SWL button answered for listener I2-999
            For Each r As DataGridViewRow In l.Griglia.Rows
                r.Selected = CInt(r.Cells("ID").Value) = id
            Next
            l.Logger.ModificaQSO()
            f = Application.OpenForms("FormQSO")
            Dim pagina = Parte(Of TabPage)(f, "TabSwl")
            ' The SWL tab is selected first because PerformClick acts only on a control that can
            ' be selected, and a button on a hidden tab page is not visible.
            CType(pagina.Parent, TabControl).SelectedTab = pagina
            ' Once FormQslToSwl appears, dentro fills it and presses OK. The fatto flag in Durante
            ' makes this happen once.
            Durante(Sub() Parte(Of Button)(f, "BtnSwl").PerformClick(), "FormQslToSwl",
                    Sub(s)
                        Parte(Of TextBox)(s, "TextSWl").Text = "I2-999"
                        Parte(Of TextBox)(s, "TextComment").Text = "tnx swl"
                        Parte(Of Button)(s, "BtnOk").PerformClick()
                    End Sub)
            ' The card is queued in qslbuffer, tied to both the listener and the QSO's ID.
            Dim b = l.Bbl.TabellaParametri("SELECT CALLSIGN FROM qslbuffer WHERE SWL=? AND IDQSO=?", "I2-999", id)
            Assert.Equal(1, b.Rows.Count)
            Assert.Equal("DL1ABC", CStr(b.Rows(0)("CALLSIGN")))
            Dim c = l.Bbl.GetDataTableQslswl("Contatti|")
            Assert.Equal(1, c.Rows.Count)
            Assert.Equal("I2-999", CStr(c.Rows(0)("SWL_CALLSIGN")))
            Assert.Equal("DL1ABC", CStr(c.Rows(0)("CALLHEARD")))
            Assert.Equal("tnx swl", CStr(c.Rows(0)("COMMENT")))
            ' the QSL manager's SWL view lists the report and deletes it
            Dim m As New FormQslMan()
            m.Show()
            ' Switching the QSL manager to its SWL view loads the reports into GridQsl.
            Parte(Of ToolStripButton)(m, "ToolqslSwl").PerformClick()
            Dim g = Parte(Of DataGridView)(m, "GridQsl")
            Assert.Equal(1, g.Rows.Count)
            g.Rows(0).Selected = True
            Parte(Of ToolStripMenuItem)(m, "MenuEliminaQSO").PerformClick()
            ' The delete removes the report from cfm_swl itself, not only from the grid.
            Assert.Equal(0, l.Bbl.TabellaParametri("SELECT SWLID FROM cfm_swl").Rows.Count)
            m.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WsjtISettingsOfTheSwlWindowAreSavedWithAnExistingLogFile()
        Using l As New LogSwl()
            l.Apri()
            ' The ADIF file is created, even empty, inside the program folder copy, so the path
            ' given to the dialog names an existing file.
            Dim adif As String = Path.Combine(l.Cartella, "wsjtx_log.adi")
            File.WriteAllText(adif, "")
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            ' The callsign is left blank: only the SWL window is needed, to reach its settings
            ' button.
            l.Logger.NewQso(q, False)
            Dim f = Application.OpenForms("FormSwl")
            Durante(Sub() Parte(Of Button)(f, "btnSetWsjt_i").PerformClick(), "FormSetWsjt_i_swl",
                    Sub(s)
                        Parte(Of ComboBox)(s, "cmbSoftware").Text = "JTDX"
                        Parte(Of TextBox)(s, "txtAdifFile").Text = adif
                        Parte(Of Button)(s, "btnOK").PerformClick()
                    End Sub)
            ' Port, path and software are read back from the ini. The port is not typed in the
            ' dialog, yet it is stored with the other two.
            Assert.Equal("2237", CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Port"})))
            Assert.Equal(adif, CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Path"})))
            Assert.Equal("JTDX", CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Programma"})))
        End Using
    End Sub
End Class
