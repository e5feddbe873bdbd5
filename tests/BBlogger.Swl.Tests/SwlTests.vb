Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Swl.Tests.LogSwl

''' <summary>The short-wave listener's jobs: his log, the stations heard, the SWL QSLs and the WSJT-I settings.</summary>
Public Class SwlTests

    <Fact>
    Public Sub FormLogCreatesAnSwlLogForAListener()
        Using l As New LogSwl()
            Dim f As New FormLog()
            f.Show()
            Assert.Equal("SWL", Parte(Of ComboBox)(f, "CmbTipoLog").Text)
            Parte(Of TextBox)(f, "TextLog").Text = "Ascolti"
            Durante(Sub() Parte(Of Button)(f, "BtnSave").PerformClick())
            Dim v = l.Bbl.TabellaParametri("SELECT * FROM viste WHERE LOGNAME=?", "Ascolti")
            Assert.Equal(1, v.Rows.Count)
            Assert.Equal(CInt(ClassBBlogger.TipoLOG.SWL), CInt(v.Rows(0)("TIPOLOG")))
            Assert.Equal(Ascoltatore, CStr(v.Rows(0)("MYCALL")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardIsSavedIntoTheSwlLogAndShownInTheLogView()
        Using l As New LogSwl()
            l.Apri()
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim r = l.Ascolti("DL1ABC")
            Assert.Equal(1, r.Rows.Count)
            Assert.Equal("OE1XYZ", CStr(r.Rows(0)("CALLSIGN2")))
            Assert.Equal(230, CInt(r.Rows(0)("CODEDXCC")))
            Assert.Equal(CInt(ClassBBlogger.TipoLOG.SWL), CInt(r.Rows(0)("TIPO_LOG")))
            Assert.Contains(l.Griglia.Rows.Cast(Of DataGridViewRow), Function(g) CInt(g.Cells("ID").Value) = CInt(r.Rows(0)("ID")))
        End Using
    End Sub

    <Fact>
    Public Sub StationHeardAgainShowsRedAndIsNotSavedTwice()
        Using l As New LogSwl()
            l.Apri()
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim testi As List(Of String) = Nothing
            Dim f As FormSwl = Nothing
            testi = Durante(Sub() f = l.Ascolta("DL1ABC", "OE1XYZ"))
            Assert.Equal(Drawing.Color.Red, Parte(Of TextBox)(f, "TextCall").BackColor)
            Assert.Contains(testi, Function(t) t.Contains("Duplicate"))
            f.Close()
            Assert.Equal(1, l.Ascolti("DL1ABC").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub QslToSwlQueuesTheCardAndRecordsTheListenersReport()
        Using l As New LogSwl()
            l.Apri()
            l.Ascolta("DL1ABC", "OE1XYZ").Close()
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, Nothing)
            q.ID = CInt(l.Ascolti("DL1ABC").Rows(0)("ID"))
            q.MYCALL = Ascoltatore
            q.LOGNAME = "Ascolti"
            q.CALLSIGN = "DL1ABC"
            q.DATAUTC_ON = New Date(2024, 3, 1, 12, 30, 0)
            q.COMMENT = "tnx"
            Dim f As New FormQslToSwl With {.qso = q}
            f.Show()
            Assert.Equal("tnx", Parte(Of TextBox)(f, "TextComment").Text)
            Parte(Of TextBox)(f, "TextSWl").Text = "I2-999"
            Parte(Of Button)(f, "BtnOk").PerformClick()
            Dim c = l.Bbl.TabellaParametri("SELECT * FROM cfm_swl WHERE SWL_CALLSIGN=?", "I2-999")
            Assert.Equal(1, c.Rows.Count)
            Assert.Equal("DL1ABC", CStr(c.Rows(0)("CALLHEARD")))
            Assert.Equal(q.ID, CInt(c.Rows(0)("IDqso")))
            Dim b = l.Bbl.TabellaParametri("SELECT * FROM qslbuffer WHERE SWL=?", "I2-999")
            Assert.Equal(1, b.Rows.Count)
            Assert.Equal("DL1ABC", CStr(b.Rows(0)("CALLSIGN")))
        End Using
    End Sub

    <Fact>
    Public Sub SwlQslCardsShowTheirLayouts()
        Using l As New LogSwl()
            l.Apri()
            For Each f As Form In {New FormSWLQsl(), New FormQslaSWL()}
                f.Show()
                Application.DoEvents()
                Assert.True(f.Visible)
                Assert.Contains(f.Controls.Cast(Of Control), Function(c) TypeOf c Is UserControl)
                f.Close()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub WsjtISettingsOfTheSwlWindowAreSavedWithAnExistingLogFile()
        Using l As New LogSwl()
            Dim adif As String = Path.Combine(l.Cartella, "wsjtx_log.adi")
            File.WriteAllText(adif, "")
            Dim f As New FormSetWsjt_i_swl()
            f.Show()
            Assert.Equal("2237", CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Port"})))
            Parte(Of ComboBox)(f, "cmbSoftware").Text = "JTDX"
            Parte(Of TextBox)(f, "txtAdifFile").Text = adif
            Parte(Of Button)(f, "btnOK").PerformClick()
            Assert.Equal(adif, CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Path"})))
            Assert.Equal("JTDX", CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"WSJT_I", "Programma"})))
        End Using
    End Sub
End Class
