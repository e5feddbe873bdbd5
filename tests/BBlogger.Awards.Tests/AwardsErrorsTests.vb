Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The Awards Manager tells of a QSO that stops a calculation, on the log of AwardsTests.</summary>
Partial Public Class AwardsTests

    <Fact>
    Public Sub CustomAwardOnLotwTellsOfAQsoWithNoDateAndListsTheRest()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                ' ahead of I2BBB's abbey, another abbey with no date, both confirmed on LoTW
                Riga(dblog, "mylog", "ID,MYCALL,LOGNAME,CALLSIGN,BANDA,MODO,CODEDXCC,WAC,TIPO_LOG,DAI", 0, "I1TEST", "MAINLOG", "I5CCC", "20m", "SSB", 248, "EU", 0, "AB002")
                ' EID 0 matches I5CCC's ID, so this QSO counts as confirmed on LoTW.
                Riga(dblog, "EQSL", "EID,LOTWQSLR", 0, "Y")
                Riga(dblog, "EQSL", "EID,LOTWQSLR", 3, "Y")
                Dim testi As New List(Of String)
                ' The timer stays alive for the whole calculation. Only after that is it disposed
                ' and testi checked.
                Using t As Timer = RispondiSi(testi)
                    Using f As FormGestioneAward = Calcolato(4, "DAI", "OptOnlyLotw")
                        Dim g As DataGridView = Parte(Of DataGridView)(Parte(Of UCgriglia)(f, "gAW"), "GridAward")
                        ' The I2BBB row is still listed, and its call cell in column 3 is tagged
                        ' "Y", even though one row stopped.
                        Assert.Equal("Y", g.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(3).Value) = "I2BBB").Cells(3).Tag)
                    End Using
                End Using
                ' The exact message text is expected, with one row counted as not processed.
                Assert.Contains("Rows not processed: 1", testi)
            End Sub)
    End Sub

    <Fact>
    Public Sub WabDxTellsOfAQsoWithNoCountry()
        ConIlLog(
            Sub(bbl, cartella)
                ' This puts G3XYZ into the book-holder table of LoTW.mdb, the list the WAB_DX
                ' calculation looks at.
                Riga(Path.Combine(cartella, "FilesAward", "LoTW.mdb"), "WABHOLDERS", "BOOK,CALLSIGN", 1, "G3XYZ")
                ' a confirmed QSO with a book holder, its country name left empty
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "mylog", "MYCALL,LOGNAME,CALLSIGN,BANDA,MODO,CODEDXCC,QSLR,TIPO_LOG", "I1TEST", "MAINLOG", "G3XYZ", "20m", "SSB", 223, "Y", 0)
                Dim testi As New List(Of String)
                Using t As Timer = RispondiSi(testi)
                    ' Only the messages raised during the calculation matter, so the form is
                    ' disposed at once.
                    Calcolato(1, "WAB_DX", "OptOnlyQsl").Dispose()
                End Using
                ' Any message at all passes this check; its text is not examined.
                Assert.NotEmpty(testi)
            End Sub)
    End Sub

    <Fact>
    Public Sub IaruAwardTellsOfAQsoWithNoDate()
        ConIlLog(
            Sub(bbl, cartella)
                Riga(Path.Combine(cartella, "FilesAward", "CCC.mdb"), "IARU_R1", "CODE,COUNTRY,PREFIX", 248, "ITALY", "I")
                ' a confirmed QSO of Italy with no date
                Riga(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "mylog", "MYCALL,LOGNAME,CALLSIGN,BANDA,MODO,CODEDXCC,QSLR,WAC,TIPO_LOG", "I1TEST", "MAINLOG", "I5CCC", "20m", "SSB", 248, "Y", "EU", 0)
                Dim testi As New List(Of String)
                Using t As Timer = RispondiSi(testi)
                    Calcola(1, "IARU_R1_ALL_BANDS")
                End Using
                Assert.NotEmpty(testi)
            End Sub)
    End Sub
End Class
