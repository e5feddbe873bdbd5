Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

' The WHSA report of an expedition log, from the main window's menu.
Partial Public Class ToolsTests

    <Fact>
    Public Sub WhsaExpeditionLogOpensTheWhsaReportWithItsScore()
        Using p As New Programma()
            ' an expeditioner's log for a WHSA reference, portable, with score, and one SSB QSO with another continent
            p.Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, EXPTYPE, AWD_REF, AWD_ENUM, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                                   "IK0TST", "Whsa", ClassBBlogger.TipoLOG.EXPEDITIONER, "WHSA", "I-0001", "1;1", "", "")
            p.Bbl.ExecSqlParametri("INSERT INTO mylog (MYCALL, LOGNAME, TIPO_LOG, CALLSIGN, BANDA, MODO, DXCC, CODEDXCC, WAC, DATAUTC, DATAUTCOFF, QSLs, QSLr) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                   "IK0TST", "Whsa", 1, "JA1AA", "20m", "SSB", "JAPAN", 339, "AS", New Date(2024, 5, 1, 10, 0, 0), New Date(2024, 5, 1, 10, 5, 0), "N", "N")
            Ini("LastLogUsed") = "Whsa"
            Using b = p.Principale()
                Dim voce = Parte(Of ToolStripMenuItem)(b, "ToolWHSAExp")
                ' on the menu bar, as the award menu that holds it is hidden for an expedition log
                Assert.True(voce.Visible)
                Dim punti As String = "", totale As Object = Nothing
                Durante(Sub() voce.PerformClick(), "FormPontScore", Sub(f)
                                                                       totale = Parte(Of DataGridView)(f, "DGrid").Rows(9).Cells(3).Value
                                                                       punti = Parte(Of Label)(f, "LblFinPoint").Text
                                                                       f.Close()
                                                                   End Sub)
                Assert.Equal(3, totale)
                Assert.Equal("Final Points : 3", punti)
                Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
            End Using
        End Using
    End Sub
End Class
