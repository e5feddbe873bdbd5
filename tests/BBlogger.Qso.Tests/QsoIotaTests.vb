Imports System.IO
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

''' <summary>The IOTA reference of a portable call in the QSO window, on the log open in the log view.</summary>
Partial Public Class QsoTests

    <Fact>
    Public Sub IotaOfAPortableCallPutsTheIslandInTheQth()
        Using l As New LogAperto()
            ' the island in the IOTA list (shipped empty)
            Using c As New SqliteConnection("Data Source=" & Path.Combine(l.Cartella, "FilesAward", "IOTA.mdb"))
                c.Open()
                Using k As New SqliteCommand("INSERT INTO IOTA (CODE, COUNTRY, IOTA_REF, ISLAND_NAME) VALUES (230, 'FEDERAL REPUBLIC OF GERMANY', 'EU-057', 'FEHMARN')", c)
                    k.ExecuteNonQuery()
                End Using
            End Using
            Dim q As New ClassBBlogger.QSOLOG()
            l.Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
            q.CALLSIGN = "DL1ABC/P"
            l.Logger.NewQso(q, False)
            Dim f = CType(Application.OpenForms("FormQSO"), FormQSO)
            ' the home QTH, then the island the station is on
            Parte(Of TextBox)(f, "TextQth").Text = "BERLIN"
            Parte(Of TextBox)(f, "TxtIota").Text = "EU-057"
            Assert.StartsWith("FEHMARN [", Parte(Of TextBox)(f, "TextQth").Text)
            f.Close()
        End Using
    End Sub
End Class
