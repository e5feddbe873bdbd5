Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports BBlogger

''' <summary>The Print menu's jobs and the log grid's QSL menus, on a copy of the program's folder with a log of three QSOs.</summary>
Public Class PrintTests
    Inherits CartellaProgramma

    ''' <summary>
    ''' ModuleGlobal is reached by reflection from FormBase's assembly. Its shared fields BBL,
    ''' VistaLogOM and MyLogger are set here so that the forms under test work on the fixture's
    ''' database, log view and grid.
    ''' </summary>
    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Private ReadOnly bbl As ClassBBlogger
    ''' <summary>
    ''' IDs of the three QSOs in insertion order: 0 is DL1ABC SSB, 1 is DL1ABC CW, 2 is F5XYZ FT8.
    ''' </summary>
    Private ReadOnly ids As New List(Of Integer)
    ' Answers the modal dialogs the jobs open (filter, message boxes, file dialog) and takes the print preview's document.
    Private WithEvents Risponditore As New Timer With {.Interval = 100}
    ''' <summary>
    ''' The last document taken from a print preview; it stays Nothing until a preview opens.
    ''' pixelPagina holds its count of dark points.
    ''' </summary>
    Private anteprima As Drawing.Printing.PrintDocument
    Private pixelPagina As Integer

    Public Sub New()
        ' The copied ini's empty key LastLogUsed= becomes LastLogUsed=TESTLOG, naming the log
        ' created next.
        Dim ini As String = Path.Combine(cartella, "BBLconfig.ini")
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("LastLogUsed=", "LastLogUsed=TESTLOG"))
        ' The view row is written directly with SQLite before ClassBBlogger is created. It gives
        ' log TESTLOG the call IK0TST, tipolog 0 and FT8 as custom mode.
        Using c As New SqliteConnection("Data Source=" & Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"))
            c.Open()
            Using k As New SqliteCommand("INSERT INTO viste (mycall, logname, tipolog, awd_enum, custommodes) VALUES (@c, @l, 0, '0;0', 'FT8;')", c)
                k.Parameters.AddWithValue("@c", "IK0TST")
                k.Parameters.AddWithValue("@l", "TESTLOG")
                k.ExecuteNonQuery()
            End Using
        End Using
        bbl = New ClassBBlogger
        ' The shared BBL is set to this instance so that forms created by the tests use the same
        ' database connection.
        Globale.GetField("BBL").SetValue(Nothing, bbl)
        Dim vista As ClassBBlogger.VISTALOG = bbl.GetMyVistaData("TESTLOG")
        Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
        bbl.LoadTableMyAwards()
        For Each r As String() In {New String() {"DL1ABC", "2024-05-01 10:00", "20M", "SSB"}, New String() {"DL1ABC", "2024-05-02 11:00", "40M", "CW"}, New String() {"F5XYZ", "2024-05-03 12:30", "20M", "FT8"}}
            Dim q As New ClassBBlogger.QSOLOG
            ' Each QSO is reset against the view before its fields are filled.
            bbl.ClearQSO(q, vista)
            ' Each QSO ends one minute after it starts.
            q.CALLSIGN = r(0) : q.DATAUTC_ON = Date.Parse(r(1)) : q.DATAUTC_OFF = q.DATAUTC_ON.AddMinutes(1)
            ' QSLs and QSLr are N, so all three QSOs start as cards still to send. The label and
            ' card tests rely on this to find them in the QSL buffer.
            q.BANDA = r(2) : q.MODO = r(3) : q.RSTs = "59" : q.RSTr = "59" : q.QSLs = "N" : q.QSLr = "N"
            ' The write must report ExecSqlOK; the ID is read after it, once the write has
            ' assigned it.
            Assert.Equal(ClassBBlogger.SqlState.ExecSqlOK, bbl.WriteNewQso(q, False, False))
            ids.Add(q.ID)
        Next
    End Sub

    Public Overrides Sub Dispose()
        ' The timer is stopped first, so no tick clicks or closes forms while the fixture is torn
        ' down.
        Risponditore.Stop()
        bbl.CloseDBLog()
        MyBase.Dispose()
    End Sub

    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        ' Reads a control by property name, public or not. A wrong name makes GetProperty return
        ' Nothing and fails at GetValue, and a wrong type fails in CType.
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>
    ''' The tests run on the UI thread, so this pumps messages with DoEvents while it waits, up to
    ''' 20 s. The final assert fails the test if the condition is still false at the deadline.
    ''' </summary>
    Private Shared Sub Attendi(ByVal condizione As Func(Of Boolean))
        Dim fine As Date = Now.AddSeconds(20)
        While Not condizione() AndAlso Now < fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condizione())
    End Sub

    ''' <summary>
    ''' Depth first, this returns the first visible, enabled button captioned OK, Ok, Yes or Save,
    ''' or Nothing if there is none, which leaves the dialog open.
    ''' </summary>
    Private Shared Function Bottone(ByVal c As Control) As Button
        For Each figlio As Control In c.Controls
            Dim b As Button = TryCast(figlio, Button)
            If b IsNot Nothing AndAlso b.Visible AndAlso b.Enabled AndAlso New String() {"OK", "Ok", "Yes", "Save"}.Contains(b.Text) Then Return b
            b = Bottone(figlio)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ' Draws a page through the document's own PrintPage handler onto a bitmap and counts its dark points.
    Private Shared Function Disegna(ByVal doc As Drawing.Printing.PrintDocument) As Integer
        ' Every second pixel in both directions is sampled: 425 × 550 = 233,750 points. A point
        ' counts as dark when its red channel is under 128.
        Dim punti As Integer = 0
        ' 850 × 1100 is an 8.5 × 11 inch page in the hundredths of an inch that PrintPageEventArgs
        ' uses.
        Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim pagina As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 850, 1100), New Rectangle(0, 0, 850, 1100), Nothing)
            ' OnPrintPage is protected; invoking it raises PrintPage, so the document's handlers
            ' draw onto the bitmap without any printer.
            GetType(Drawing.Printing.PrintDocument).GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, New Object() {pagina})
            For x As Integer = 0 To 849 Step 2
                For y As Integer = 0 To 1099 Step 2
                    If bmp.GetPixel(x, y).R < 128 Then punti += 1
                Next
            Next
        End Using
        Return punti
    End Function

    Private Sub Risponditore_Tick(sender As Object, e As EventArgs) Handles Risponditore.Tick
        ' The list is copied first, because closing a form changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is PrintPreviewDialog Then
                ' the page the preview shows, drawn by the document's own page handler onto a bitmap
                anteprima = CType(f, PrintPreviewDialog).Document
                pixelPagina = Disegna(anteprima)
                ' Closing the preview lets the job's own ShowDialog return and the job go on.
                f.Close()
            ElseIf f.Modal Then
                Dim b As Button = Bottone(f)
                ' clicked from the message loop, so that a dialog the click opens is answered too
                If b IsNot Nothing Then f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
            End If
        Next
    End Sub

    <Fact>
    Public Sub QslSAndQslRMenusOfTheLogGridSetTheFlagsOfTheSelectedQso()
        ' The logger is hosted in a bare form and published as MyLogger for the program's code;
        ' MyLogger is reset to Nothing before both are disposed.
        Using host As New Form, logger As New UCLogger()
            host.Controls.Add(logger)
            Globale.GetField("MyLogger").SetValue(Nothing, logger)
            host.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(logger, "GridLog")
            Attendi(Function() grid.RowCount = 3)
            ' The row is found by the ID in its first cell, not by index, so the grid's sort order
            ' does not matter.
            Dim riga As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells(0).Value) = ids(2))
            grid.ClearSelection()
            riga.Selected = True
            ' Both menus act on the selected row only: D goes into QSLs and Y into QSLr.
            Parte(Of ToolStripMenuItem)(logger, "SetDToQslS").PerformClick()
            Parte(Of ToolStripMenuItem)(logger, "SetYToQslR").PerformClick()
            Assert.Equal("D", bbl.GetDataQSo(ids(2)).QSLs)
            Assert.Equal("Y", bbl.GetDataQSo(ids(2)).QSLr)
            ' The unselected CW QSO keeps N, showing that only the selection is changed.
            Assert.Equal("N", bbl.GetDataQSo(ids(1)).QSLs)
            ' The grid cell is updated too, not only the database.
            Assert.Equal("D", riga.Cells("QSLs").Value)
            Globale.GetField("MyLogger").SetValue(Nothing, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub LabelSheetForTheSelectedQsosGroupsACallAndMarksTheQslsSent()
        Risponditore.Start()
        Using f As New FormEtichette()
            f.Show()
            ' the QSL buffer: every QSO still to send (QSLs N) of the checked log, after the buffer filter dialog
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = 3)
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            ' The status label ends in ": 3" once all three rows are selected.
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": 3"))
            ' The second tab holds the sheet layout and the print button.
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            Parte(Of CheckBox)(f, "CheckEconomy").Checked = False
            ' builds the labels, shows them in the preview, then asks to mark the printed QSLs as sent
            Parte(Of Button)(f, "Btnprint").PerformClick()
        End Using
        ' IsType both checks the previewed document's type and returns it cast.
        Dim foglio As ClassLabelcustom = Assert.IsType(Of ClassLabelcustom)(anteprima)
        ' the two QSOs with DL1ABC share one label, F5XYZ has its own
        Assert.Equal(2, foglio.Etichette.Count)
        Assert.Equal(New String() {"DL1ABC", "F5XYZ"}, foglio.Etichette.Select(Function(l) Parte(Of Label)(l, "LblQslYourcall").Text).OrderBy(Function(s) s).ToArray())
        Assert.True(pixelPagina > 20)
        ' The marking question after the preview is answered Yes by the timer, so every QSO ends
        ' with QSLs Y.
        For Each id As Integer In ids
            Assert.Equal("Y", bbl.GetDataQSo(id).QSLs)
        Next
    End Sub

    <Fact>
    Public Sub EconomyLabelSheetOfAnSwlLogHoldsALabelForEachSelectedQsoAndMarksItsQslSent()
        ' The SWL view is made by changing the view read from the database and storing it in
        ' VistaLogOM.
        Dim vista As ClassBBlogger.VISTALOG = bbl.GetMyVistaData("TESTLOG")
        vista.TIPOLOG = ClassBBlogger.TipoLOG.SWL
        Globale.GetField("VistaLogOM").SetValue(Nothing, vista)
        Risponditore.Start()
        Using f As New FormEtichette()
            f.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = 3)
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": 3"))
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            ' one sheet of three labels, filled by the three QSOs
            Parte(Of NumericUpDown)(f, "NumCols").Value = 1
            Parte(Of NumericUpDown)(f, "NumRows").Value = 3
            Parte(Of CheckBox)(f, "CheckEconomy").Checked = True
            Parte(Of Button)(f, "Btnprint").PerformClick()
        End Using
        Dim foglio As ClassLabelcustom = Assert.IsType(Of ClassLabelcustom)(anteprima)
        ' Three labels, one per QSO, where the non-economy sheet of the other test groups DL1ABC's
        ' two QSOs on one.
        Assert.Equal(3, foglio.Etichette.Count)
        Assert.True(pixelPagina > 20)
        ' the three labels fill the whole sheet, so economy keeps all three QSOs ticked and marks them sent
        For Each id As Integer In ids
            Assert.Equal("Y", bbl.GetDataQSo(id).QSLs)
        Next
    End Sub

    <Fact>
    Public Sub EconomyLabelSheetWithAListenerRequestConfirmsTheListener()
        ' a listener asks for a card of a QSO whose own card is already sent
        Dim q As New ClassBBlogger.QSOLOG
        bbl.ClearQSO(q, bbl.GetMyVistaData("TESTLOG"))
        q.CALLSIGN = "G4AAA" : q.DATAUTC_ON = Date.Parse("2024-05-04 09:00") : q.DATAUTC_OFF = q.DATAUTC_ON.AddMinutes(1)
        ' With QSLs already Y this QSO is not a card to send, so it reaches the buffer only
        ' through the listener record written next. That makes four rows.
        q.BANDA = "20M" : q.MODO = "CW" : q.RSTs = "599" : q.RSTr = "599" : q.QSLs = "Y" : q.QSLr = "N"
        Assert.Equal(ClassBBlogger.SqlState.ExecSqlOK, bbl.WriteNewQso(q, False, False))
        ' QSL_MANAGER is set after the QSO is written and given to WriteIntoQSLbuffer. The check
        ' below finds this value in the buffer's swl column.
        q.QSL_MANAGER = "ONL4321"
        bbl.WriteIntoQSLbuffer(q, ClassBBlogger.TipoOM.SWL)
        Risponditore.Start()
        Using f As New FormEtichette()
            f.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = 4)
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": 4"))
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            ' one sheet of three labels: DL1ABC's two QSOs, F5XYZ and the listener
            Parte(Of NumericUpDown)(f, "NumCols").Value = 1
            Parte(Of NumericUpDown)(f, "NumRows").Value = 3
            Parte(Of CheckBox)(f, "CheckMulticall").Checked = True
            Parte(Of CheckBox)(f, "CheckEconomy").Checked = True
            Parte(Of Button)(f, "Btnprint").PerformClick()
        End Using
        ' Four rows are selected but three labels are made.
        Assert.Equal(3, Assert.IsType(Of ClassLabelcustom)(anteprima).Etichette.Count)
        ' the printed listener card leaves the buffer
        Using c As New SqliteConnection("Data Source=" & Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"))
            c.Open()
            ' COUNT(*) comes back from SQLite as a 64-bit integer, hence the comparison with 0L.
            Using k As New SqliteCommand("SELECT COUNT(*) FROM qslbuffer WHERE swl='ONL4321'", c)
                Assert.Equal(0L, CLng(k.ExecuteScalar()))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SavedLabelTemplateIsTheLayoutTheLabelFormOpensWith()
        Risponditore.Start()
        Using f As New FormEtichette()
            f.Show()
            Attendi(Function() Parte(Of DataGridView)(f, "GridQsl").RowCount = 3)
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            Parte(Of NumericUpDown)(f, "NEtwidth").Value = 70
            Parte(Of NumericUpDown)(f, "NumRows").Value = 7
            ' Saving writes QslTemplate/CustomLabel.lblc, which the next form reads at start.
            Parte(Of Button)(f, "BtnSaveTemplate").PerformClick()
        End Using
        Assert.True(File.Exists(Path.Combine(cartella, "QslTemplate", "CustomLabel.lblc")))
        Using f As New FormEtichette()
            f.Show()
            ' A new form shows 70 and 7, so they came from the saved template. NumericUpDown.Value
            ' is Decimal, hence 70D.
            Assert.Equal(70D, Parte(Of NumericUpDown)(f, "NEtwidth").Value)
            Assert.Equal(7D, Parte(Of NumericUpDown)(f, "NumRows").Value)
        End Using
    End Sub

    <Fact>
    Public Sub CustomQslCardsAreMadeForTheSelectedQsos()
        Risponditore.Start()
        Using f As New FormQslCustom()
            f.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = 3)
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": 3"))
            ' the card's design: the worked call, added from the list of fields with a double click
            Parte(Of ListBox)(f, "ListControls").SelectedItem = "CALLSIGN"
            ' The private double-click handler is invoked directly, with no sender and empty
            ' arguments, to add the selected field to the card design.
            f.GetType().GetMethod("ListControls_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {Nothing, EventArgs.Empty})
            Dim stampa As Button = Parte(Of Button)(f, "Btnprint")
            Dim pagina As Control = stampa
            ' The code climbs the parents up to the tab page holding the print button and selects
            ' that page before clicking.
            While Not TypeOf pagina Is TabPage
                pagina = pagina.Parent
            End While
            Parte(Of TabControl)(f, "TabControl1").SelectedTab = CType(pagina, TabPage)
            stampa.PerformClick()
            ' one card per QSO, one a page (under Mono the preview itself needs an installed printer)
            Dim carte As ClassQSLcustom = CType(f.GetType().GetField("mDoc", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ClassQSLcustom)
            Assert.Equal(New String() {"DL1ABC", "DL1ABC", "F5XYZ"}, CType(carte.Qsls, List(Of UCqslCustom)).Select(Function(c) Parte(Of Panel)(c, "PanelQsl").Controls("CALLSIGN").Text).OrderBy(Function(t) t).ToArray())
            carte.numberOfQsl = carte.Qsls.Count
            ' The card document's page is drawn directly through Disegna, without a preview or a
            ' printer.
            Assert.True(Disegna(carte) > 20)
        End Using
    End Sub

    <Fact>
    Public Sub CustomQslTemplateOfAnSwlLogKeepsTheSwlCallField()
        ' The SWL log's view row is inserted through bbl, with the SWL log type stored as an
        ' integer.
        bbl.ExecSqlParametri("INSERT INTO viste (mycall, logname, tipolog, awd_enum, custommodes) VALUES (?, ?, ?, '0;0', 'FT8;')", "IK0SWL", "SWLLOG", CInt(ClassBBlogger.TipoLOG.SWL))
        Globale.GetField("VistaLogOM").SetValue(Nothing, bbl.GetMyVistaData("SWLLOG"))
        Risponditore.Start()
        Using f As New FormQslCustom()
            f.Show()
            Parte(Of ListBox)(f, "ListControls").SelectedItem = "SWL CALLSIGN"
            f.GetType().GetMethod("ListControls_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {Nothing, EventArgs.Empty})
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            Parte(Of Button)(f, "BtnSaveTemplate").PerformClick()
        End Using
        Assert.True(File.Exists(Path.Combine(cartella, "QslTemplate", "CustomQsl.qslc")))
        ' the saved template is the one the form opens with, its field included
        Using f As New FormQslCustom()
            f.Show()
            ' The field is looked up by its name among the controls of the template's PanelQsl;
            ' Nothing would mean it was not restored.
            Assert.NotNull(Parte(Of Panel)(Parte(Of UCqslCustom)(f, "qslTemplate"), "PanelQsl").Controls("SWL CALLSIGN"))
        End Using
    End Sub

    <Fact>
    Public Sub QslPictureOfAQsoIsShownFromTheQslImageFolder()
        Risponditore.Start()
        Using bmp As New Bitmap(40, 20)
            ' The picture is named after the QSO's ID plus _F.JPG in QslImage. Its width of 40 is
            ' checked once it is shown.
            bmp.Save(Path.Combine(cartella, "QslImage", ids(0) & "_F.JPG"), Imaging.ImageFormat.Jpeg)
        End Using
        Using f As New FormQslPicture()
            f.Show()
            f.OpenQsoImage(ids(0))
            ' Viewer is read as Object, and its Image is then reached late bound.
            Dim viewer As Object = f.GetType().GetField("Viewer", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
            Assert.NotNull(viewer.Image)
            Assert.Equal(40, viewer.Image.Width)
            Assert.True(Parte(Of Button)(f, "BtnDelete").Enabled)
            Assert.Contains("DL1ABC", Parte(Of Label)(f, "LblInfoQso").Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrintLogInTxtWritesTheQsosOfTheLog()
        Risponditore.Start()
        Using f As New FormPrinting()
            f.Show()
            Parte(Of Button)(f, "BtnPrintText").PerformClick()
        End Using
        Dim testo As String = File.ReadAllText(Path.Combine(cartella, "FilesLog", "TESTLOG.txt"))
        Assert.Contains("F5XYZ", testo)
        ' Splitting on DL1ABC gives one part more than its occurrences. For example, "a DL1ABC b
        ' DL1ABC c" gives 3 parts, which is 2 QSOs.
        Assert.Equal(2, testo.Split(New String() {"DL1ABC"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub StationLogbookOnALandscapeSheetIsShownInThePreview()
        Risponditore.Start()
        Using f As New FormPrinting()
            f.Show()
            ' 297 mm wide and 210 mm high: wider than A4 but not as high
            Parte(Of NumericUpDown)(f, "SheetWidth").Value = 297
            Parte(Of NumericUpDown)(f, "SheetHeight").Value = 210
            Parte(Of Button)(f, "BtnBookStation").PerformClick()
        End Using
        ' the printer dialog answered, the logbook reaches the preview
        Assert.NotNull(anteprima)
    End Sub
End Class
