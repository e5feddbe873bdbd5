Imports System.IO
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

''' <summary>The automatic award references of the Settings window, run from the main window's menu.</summary>
Partial Public Class ToolsTests

    <Fact>
    Public Sub VintageCheckOfAQsoWhosePrefixHadNoHistoricCountryWritesNoVintageRow()
        Using p As New Programma()
            ' The one QSO the vintage job is run on: dated 2012 in TestLog with DXCC "GERMANY", so
            ' the SELECT below picks exactly this row.
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2012-03-01 10:00#)
            Using f = p.Principale()
                ' the job of the Settings window's "VINTAGE COUNTRIES 1937" on the log's QSOs
                Dim righe As New ArrayList
                ' The job gets an empty ArrayList and an SQL text that selects the ids of the QSOs
                ' to check, and returns a count that is compared with 1, the single QSO selected,
                ' while dxcc_vintage must stay without rows.
                Dim fatti = p.Bbl.SetAutoReferenceVintage(righe, "SELECT id FROM mylog WHERE logname='TestLog'")
                ' Set back to True before the main window is disposed at End Using, the opposite
                ' of the False that Principale sets before showing it, as the other tests that
                ' open the main window also do.
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                Assert.Equal(1, fatti)
                ' CLng lets the comparison with 0L hold whatever integer type the COUNT(*) cell
                ' comes back as.
                Assert.Equal(0L, CLng(p.Bbl.TabellaParametri("SELECT COUNT(*) FROM dxcc_vintage").Rows(0)(0)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AwardReferenceFoundInOneQsoReloadsTheLogView()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "20m", "GERMANY", #2024-03-01 10:00#)
            ' Worked case for the job: the comment text "IOTA-EU001 tnx" has to end up as IOTA_REF
            ' "EU-001", the value of the list row inserted below, as asserted after the job.
            p.Bbl.ExecSqlParametri("UPDATE mylog SET COMMENT=? WHERE CALLSIGN=?", "IOTA-EU001 tnx", "DL1ABC")
            ' the reference in the IOTA list (shipped empty)
            Using c As New SqliteConnection("Data Source=" & Path.Combine(p.Cartella, "FilesAward", "IOTA.mdb"))
                ' IOTA.mdb in the copied program folder is opened here with SQLite, so the award
                ' list is filled directly before the main window starts.
                c.Open()
                Using k As New SqliteCommand("INSERT INTO IOTA (CODE, COUNTRY, IOTA_REF, ISLAND_NAME) VALUES (230, 'FEDERAL REPUBLIC OF GERMANY', 'EU-001', 'FEHMARN')", c)
                    k.ExecuteNonQuery()
                End Using
            End Using
            Using f = p.Principale()
                ' The log view before the job, kept to show with NotSame that the job builds a new
                ' one rather than reusing it.
                Dim prima = Globale.GetField("MyLogger").GetValue(Nothing)
                ' MenuOptions opens FormMaintenance modally, so PerformClick does not return until
                ' that window closes; Durante's timer finds the window by name and runs the steps
                ' below on it.
                Durante(Sub() Parte(Of ToolStripMenuItem)(f, "MenuOptions").PerformClick(), "FormMaintenance",
                        Sub(m)
                            ' The walk up the parents assumes BtnCheckAw sits inside a TabPage;
                            ' selecting that page puts the button on the visible tab before it is
                            ' clicked.
                            Dim avvia = Parte(Of Button)(m, "BtnCheckAw")
                            Dim pagina As Control = avvia
                            While Not TypeOf pagina Is TabPage
                                pagina = pagina.Parent
                            End While
                            CType(pagina.Parent, TabControl).SelectedTab = CType(pagina, TabPage)
                            Parte(Of ComboBox)(m, "ComboAw").Text = "COMMENT -> IOTA"
                            ' Posted with BeginInvoke, so the click and the Close run from the
                            ' message loop after this Tick handler has returned instead of inside
                            ' it; Close then ends the modal window, and with it the PerformClick
                            ' above.
                            m.BeginInvoke(Sub()
                                              avvia.PerformClick()
                                              m.Close()
                                          End Sub)
                        End Sub)
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                ' The IOTA_REF written by the job is read straight from mylog, independent of the
                ' log view.
                Assert.Equal("EU-001", p.Bbl.TabellaParametri("SELECT IOTA_REF FROM mylog WHERE CALLSIGN=?", "DL1ABC").Rows(0)(0).ToString)
                ' the log view is opened anew on the updated log
                Assert.NotSame(prima, Globale.GetField("MyLogger").GetValue(Nothing))
            End Using
        End Using
    End Sub
End Class
