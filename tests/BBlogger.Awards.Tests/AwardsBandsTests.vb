Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The Awards Manager's totals, details and map on QSOs of the bands and credits that went wrong, on the log of AwardsTests.</summary>
Partial Public Class AwardsTests

    ' Opens the Awards Manager on a menu's page, picks an award, ticks every band and the QSL option, and calculates it.
    Private Shared Function Calcolato(ByVal pagina As Byte, ByVal award As String, ByVal opzione As String) As FormGestioneAward
        ' SHOWAWARD is set before Show, so the form opens on the chosen menu page. Callers pass 0,
        ' 1, 4 and 6.
        Dim f As New FormGestioneAward With {.SHOWAWARD = pagina}
        f.Show()
        ' Processes the messages queued by Show before the award and options are set.
        Application.DoEvents()
        Parte(Of ToolStripComboBox)(f, "CmbAward").Text = award
        Parte(Of CheckBox)(f, "CheckAllBands").Checked = True
        ' opzione is the name of the radio button to tick. The callers pass OptOnlyQsl or
        ' OptOnlyLotw.
        Parte(Of RadioButton)(f, opzione).Checked = True
        Parte(Of ToolStripButton)(f, "BtnCalcola").PerformClick()
        ' The form is returned still open, so each caller disposes it with a Using block.
        Return f
    End Function

    <Fact>
    Public Sub AwardMapDrawsARegionWorkedOnce()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                ' The column list is Qso plus WASA. The last value, "12-UPPLAND", fills that WASA
                ' column for SM5ABC.
                Riga(dblog, "mylog", Qso & ",WASA", "I1TEST", "MAINLOG", "SM5ABC", New DateTime(2024, 2, 1, 10, 0, 0), "20m", "SSB", 284, "SWEDEN", "Y", "Y", 14, 18, "EU", "SM5", 0, "", "", "12-UPPLAND")
                ' WASA map: the region of its only (confirmed) QSO is drawn
                Using f As FormGestioneAward = Calcolato(1, "WASA", "OptOnlyQsl")
                    ' Single fails the test unless the maps page holds exactly one MapControl.
                    Dim mappa As BBMaps.MapControl = Parte(Of TabPage)(f, "TabMaps").Controls.OfType(Of BBMaps.MapControl)().Single()
                    ' A reference map is built separately with only SM_12_G loaded, and given the
                    ' same font so any text is drawn the same way.
                    Dim atteso As New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WASA)
                    atteso.Font = mappa.Font
                    atteso.LoadMaps(New ArrayList From {"SM_12_G"})
                    Dim a As Bitmap = CType(atteso.Viewer.Image, Bitmap), b As Bitmap = CType(mappa.Viewer.Image, Bitmap)
                    ' Sizes are compared first, so GetPixel on b cannot go out of range in the
                    ' pixel loop.
                    Assert.Equal(a.Size, b.Size)
                    ' Each index p becomes the pixel (p Mod Width, p \ Width). For example, with a
                    ' width of 100, p = 250 is x 50, y 2. All stops at the first pixel that
                    ' differs.
                    Assert.True(Enumerable.Range(0, a.Width * a.Height).All(Function(p) a.GetPixel(p Mod a.Width, p \ a.Width) = b.GetPixel(p Mod a.Width, p \ a.Width)))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub WabCountsACreditedSquareAsWorkedAndConfirmed()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                ' The last value, "SU12", fills the WAB_SQ column added to Qso's list.
                Riga(dblog, "mylog", Qso & ",WAB_SQ", "I1TEST", "MAINLOG", "G3XYZ", New DateTime(2024, 2, 1, 10, 0, 0), "20m", "SSB", 223, "ENGLAND", "Y", "Y", 14, 27, "EU", "G3", 0, "", "", "SU12")
                ' The AWDTABLE row is keyed by G3XYZ's id, which is read back from mylog. It puts
                ' "A" in aWAB_SQ.
                Riga(dblog, "AWDTABLE", "aIDQSO,aWAB_SQ", bbl.TabellaParametri("SELECT id FROM mylog WHERE callsign=?", "G3XYZ").Rows(0)(0), "A")
                Using f As FormGestioneAward = Calcolato(1, "WAB_SQ", "OptOnlyQsl")
                    Dim t As List(Of String) = Totali(f)
                    ' The expected line is the resource text, " : ", then the count, trimmed.
                    ' Worked, confirmed and credited should each be 1 for the single square.
                    Assert.Contains((bbl.GetResource("Str_RefCollegate") & " : 1").Trim(), t)
                    Assert.Contains((bbl.GetResource("Str_RefConfermate") & " : 1").Trim(), t)
                    Assert.Contains((bbl.GetResource("Str_accreditate") & " : 1").Trim(), t)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DxccChangeCallOnA9cmContactMovesTheCredit()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                ' two confirmed 9 cm QSOs with Germany, the first one credited
                For Each c As String In {"DL2AA", "DL3BB"}
                    ' Both QSOs have the same date, band, mode and country. That leaves the DXCC
                    ' 230 cell on 9 cm a choice between them.
                    Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", c, New DateTime(2024, 2, 1, 10, 0, 0), "9cm", "SSB", 230, "FEDERAL REPUBLIC OF GERMANY", "N", "Y", 14, 28, "EU", "DL2", 0, "", "")
                Next
                Dim id = Function(c As String) CInt(bbl.TabellaParametri("SELECT id FROM mylog WHERE callsign=?", c).Rows(0)(0))
                ' Only DL2AA gets an AWDTABLE row, with "A" in aDXCC.
                Riga(dblog, "AWDTABLE", "aIDQSO,aDXCC", id("DL2AA"), "A")
                Using f As FormGestioneAward = Calcolato(0, "DXCC_MIXED", "OptOnlyQsl")
                    Dim u As UCgriglia = Parte(Of UCgriglia)(f, "gAW")
                    Dim g As DataGridView = Parte(Of DataGridView)(u, "GridAward")
                    ' Appending "" turns a Nothing cell into "", so rows with empty codes are
                    ' skipped instead of throwing. The current cell becomes the _9CM cell of the
                    ' 230 row.
                    g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("CODEDXCC").Value & "" = "230").Cells("_9CM")
                    Assert.Equal("DL2AA", g.CurrentCell.Value)
                    ' CambiaCall is given the id and the call joined by "|".
                    CambiaCall(u, id("DL3BB") & "|DL3BB")
                    Assert.Equal("DL3BB", g.CurrentCell.Value)
                    ' The row's ID900 column now holds DL3BB's id, the QSO that fills the 9 cm
                    ' cell.
                    Assert.Equal(id("DL3BB"), CInt(g.CurrentRow.Cells("ID900").Value))
                End Using
                Dim credito = Function(c As String) bbl.TabellaParametri("SELECT aDXCC FROM AWDTABLE WHERE aIDQSO=?", id(c)).Rows(0)(0).ToString()
                ' After the change the AWDTABLE values have moved: DL3BB has "P" and DL2AA has
                ' "N".
                Assert.Equal("P", credito("DL3BB"))
                Assert.Equal("N", credito("DL2AA"))
            End Sub)
    End Sub

    <Fact>
    Public Sub AwardsCountCreditAndListTheQsosOfEveryBand()
        ConIlLog(
            Sub(bbl, cartella)
                Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
                Dim id As New Dictionary(Of String, Object)
                ' Each array holds the call, band, DXCC code, country, a paper-QSL flag and the
                ' zone. The WAZ checks below read 38, 30 and 18 back as the zones of JA2AA, G4BBB
                ' and EA1AA.
                For Each q As Object() In {New Object() {"DL2AA", "23cm", 230, "FEDERAL REPUBLIC OF GERMANY", "Y", 20},
                                           New Object() {"G3AAA", "80m", 223, "ENGLAND", "Y", 21},
                                           New Object() {"EA1AA", "2190m", 281, "SPAIN", "Y", 18},
                                           New Object() {"JA2AA", "70cm", 339, "JAPAN", "N", 38},
                                           New Object() {"G4BBB", "6cm", 223, "ENGLAND", "N", 30},
                                           New Object() {"I3CCC", "40m", 248, "ITALY", "N", 33}}
                    Riga(dblog, "mylog", Qso, "I1TEST", "MAINLOG", q(0), New DateTime(2024, 2, 1, 10, 0, 0), q(1), "SSB", q(2), q(3), "N", q(4), q(5), 1, "EU", "X1", 0, "", "")
                    ' The id is kept as the Object from the DataTable, so later comparisons
                    ' convert it with CStr.
                    id(CStr(q(0))) = bbl.TabellaParametri("SELECT id FROM mylog WHERE callsign=?", q(0)).Rows(0)(0)
                Next
                ' the 23 cm QSO credited for DXCC; the 40 m one credited for C19D
                Riga(dblog, "AWDTABLE", "aIDQSO,aDXCC", id("DL2AA"), "A")
                ' C19D is written straight into mylog for I3CCC, and the next line credits it.
                bbl.ExecSqlParametri("UPDATE mylog SET C19D=? WHERE id=?", "ARTIGAS", id("I3CCC"))
                Riga(dblog, "AWDTABLE", "aIDQSO,aC19D", id("I3CCC"), "A")

                ' DXCC per band, LoTW only: the credit on 23 cm, the paper QSLs on 80 m and 2190 m not confirmed
                Using f As FormGestioneAward = Calcolato(0, "DXCC_MIXED", "OptOnlyLotw")
                    Dim t As List(Of String) = Totali(f)
                    ' With OptOnlyLotw, the credited 23 cm QSO still counts.
                    Assert.Contains((bbl.GetResource("Str_accreditate") & " in 23 Cm : 1").Trim(), t)
                    ' G3AAA has a paper QSL, yet 80 m counts it as not confirmed under LoTW only.
                    ' The same holds for EA1AA on 2190 m.
                    Assert.Contains((bbl.GetResource("Str_NonConfermati") & " in 80 Mt : 1").Trim(), t)
                    Assert.Contains((bbl.GetResource("Str_NonConfermati") & " in 2190 Mt : 1").Trim(), t)
                End Using

                ' WAZ: every QSO counted; each band's worked list gives the zone its QSO
                Using f As FormGestioneAward = Calcolato(6, "WAZ", "OptOnlyQsl")
                    Assert.Contains((bbl.GetResource("Str_RefCollegate") & " : 9").Trim(), Totali(f))
                    For Each b As String() In {New String() {"70 Cm", "38", "JA2AA"}, New String() {"6 Cm", "30", "G4BBB"}, New String() {"2190 Mt", "18", "EA1AA"}}
                        ' The panel is found by its label text, "<worked> in <band> : 1". First
                        ' throws if no band panel reads that way.
                        Dim lavorati As UCinfoaward = Parte(Of FlowLayoutPanel)(f, "FlowAward").Controls.OfType(Of UCinfoaward)().First(Function(u) Parte(Of Label)(u, "Lbl").Text.Trim() = (bbl.GetResource("Str_Collegati") & " in " & b(0) & " : 1").Trim())
                        ' Clicking a panel's info button fills ListDetails with that band's
                        ' entries.
                        Parte(Of Button)(lavorati, "BtnInfoAW").PerformClick()
                        ' Single requires exactly one entry, the band's only QSO.
                        Dim zona As ListViewItem = Parte(Of ListView)(f, "ListDetails").Items.Cast(Of ListViewItem)().Single()
                        Assert.Equal(b(1), zona.Text)
                        ' The entry's Tag carries the QSO's id. Both sides are converted to
                        ' strings because the id came back as an Object.
                        Assert.Equal(CStr(id(b(2))), CStr(zona.Tag))
                    Next
                End Using

                ' C19D map: the credited department is coloured
                Using f As FormGestioneAward = Calcolato(1, "C19D", "OptOnlyQsl")
                    Dim mappa As BBMaps.MapControl = Parte(Of TabPage)(f, "TabMaps").Controls.OfType(Of BBMaps.MapControl)().Single()
                    Dim atteso As New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.italy19dx)
                    atteso.Font = mappa.Font
                    ' The reference map loads only "cx_ARTIGASverde", matching the one credited
                    ' department. The pixel comparison then works as on the WASA map.
                    atteso.LoadMaps(New ArrayList From {"cx_ARTIGASverde"})
                    Dim a As Bitmap = CType(atteso.Viewer.Image, Bitmap), b As Bitmap = CType(mappa.Viewer.Image, Bitmap)
                    Assert.Equal(a.Size, b.Size)
                    Assert.True(Enumerable.Range(0, a.Width * a.Height).All(Function(p) a.GetPixel(p Mod a.Width, p \ a.Width) = b.GetPixel(p Mod a.Width, p \ a.Width)))
                End Using
            End Sub)
    End Sub
End Class
