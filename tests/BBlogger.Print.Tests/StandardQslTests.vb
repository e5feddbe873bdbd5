Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

Partial Public Class PrintTests

    ' Opens a standard card form on the QSL buffer, ticks its rows and prints: the cards of the preview.
    Private Function Carte(ByVal f As FormQsl, ByVal righe As Integer) As List(Of Control)
        ' the fixture's answers, but the print dialog after the preview is cancelled: no page goes to a printer
        Dim risposte As New Timer With {.Interval = 100}
        ' The dialog is found by its type's full name. When there is none, FirstOrDefault gives
        ' Nothing and the fixture's tick answers instead.
        AddHandler risposte.Tick, Sub()
                                      Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(d) d.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                                      If dialogo IsNot Nothing Then dialogo.DialogResult = DialogResult.Cancel Else Risponditore_Tick(Nothing, EventArgs.Empty)
                                  End Sub
        ' This timer replaces Risponditore, which the calling test never starts, so only one
        ' answerer runs.
        risposte.Start()
        Dim doc As ClassQSLcustom
        ' The form passed in is disposed here.
        Using f
            f.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = righe)
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": " & righe))
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            Parte(Of Button)(f, "Btnprint").PerformClick()
            ' The document is read through FormQslCustom's private field mDoc, so the form passed
            ' in must carry that field.
            doc = CType(GetType(FormQslCustom).GetField("mDoc", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ClassQSLcustom)
        End Using
        risposte.Stop()
        ' Same identity: the preview showed exactly this form's document.
        Assert.Same(doc, anteprima)
        Return CType(doc.Qsls, List(Of Control))
    End Function

    ''' <summary>
    ''' Cells are joined by spaces and the rows are sorted, so grid order does not matter. An empty
    ''' last cell leaves the trailing space seen in the expected rows.
    ''' </summary>
    Private Shared Function Tabella(ByVal t As DataGridView) As String()
        Return t.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub StandardCardsPrintOneCardPerCallAndStationWorkedWithItsQsosAndMarkTheQslsSent()
        ' Print > QSL > OM-OM: one card per call, its QSOs in the card's table
        Dim perCall = Carte(New FormQsl(), 3).Cast(Of UCqslHorOM)().ToDictionary(Function(c) c.LblQslYourcall.Text)
        Assert.Equal(New String() {"DL1ABC", "F5XYZ"}, perCall.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal("IK0TST", perCall("DL1ABC").LblQslMycall.Text)
        Assert.Equal(New String() {"01-05-2024 10:00 20M SSB 59 ", "02-05-2024 11:00 40M CW 59 "}, Tabella(perCall("DL1ABC").TableQso))
        Assert.Equal(1, perCall("F5XYZ").TableQso.Rows.Count)
        ' the card's text and its table's grid drawn on the page (the text alone makes some 600 dark points)
        Assert.True(pixelPagina > 1000)
        For Each id As Integer In ids
            Assert.Equal("Y", bbl.GetDataQSo(id).QSLs)
        Next

        ' Print > QSL > SWL-OM in an SWL log: a card per heard call and station worked
        bbl.ExecSqlParametri("INSERT INTO viste (mycall, logname, tipolog, awd_enum, custommodes) VALUES (?, ?, ?, '0;0', 'FT8;')", "IK0SWL", "SWLLOG", CInt(ClassBBlogger.TipoLOG.SWL))
        Dim vista As ClassBBlogger.VISTALOG = bbl.GetMyVistaData("SWLLOG")
        Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
        Dim sentiti As New List(Of Integer)
        ' Four heard QSOs make three pairs: OH2BH with DL1ABC twice, OH2BH with W1AW, and EA8ABC
        ' with K1ABC.
        For Each r As String() In {New String() {"OH2BH", "DL1ABC", "2024-06-01 10:00", "40M"}, New String() {"OH2BH", "W1AW", "2024-06-01 10:30", "30M"}, New String() {"OH2BH", "DL1ABC", "2024-06-02 09:00", "40M"}, New String() {"EA8ABC", "K1ABC", "2024-06-03 18:00", "20M"}}
            Dim q As New ClassBBlogger.QSOLOG
            bbl.ClearQSO(q, vista)
            q.CALLSIGN = r(0) : q.CALLSIGN2 = r(1) : q.DATAUTC_ON = Date.Parse(r(2)) : q.DATAUTC_OFF = q.DATAUTC_ON.AddMinutes(1)
            q.BANDA = r(3) : q.MODO = "CW" : q.RSTs = "579" : q.QSLs = "N" : q.QSLr = "N"
            Assert.Equal(ClassBBlogger.SqlState.ExecSqlOK, bbl.WriteNewQso(q, False, False))
            sentiti.Add(q.ID)
        Next
        ' Each card is keyed by heard call and station worked, joined by a slash.
        Dim perCoppia = Carte(New FormSWLQsl(), 4).Cast(Of UCqslHorswl)().ToDictionary(Function(c) c.LblQslYourcall.Text & "/" & c.LblWKD.Text)
        Assert.Equal(New String() {"EA8ABC/K1ABC", "OH2BH/DL1ABC", "OH2BH/W1AW"}, perCoppia.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal(New String() {"01-06-2024 10:00 40M CW 579 ", "02-06-2024 09:00 40M CW 579 "}, Tabella(perCoppia("OH2BH/DL1ABC").TableQso))
        Assert.Equal(New String() {"01-06-2024 10:30 30M CW 579 "}, Tabella(perCoppia("OH2BH/W1AW").TableQso))
        Assert.Equal(New String() {"03-06-2024 18:00 20M CW 579 "}, Tabella(perCoppia("EA8ABC/K1ABC").TableQso))
        ' pixelPagina now holds the count from the SWL preview, which replaced the earlier one.
        Assert.True(pixelPagina > 1000)
        For Each id As Integer In sentiti
            Assert.Equal("Y", bbl.GetDataQSo(id).QSLs)
        Next
    End Sub
End Class
