Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Qso.Tests.LogAperto

''' <summary>The logging jobs on the log open in the log view: new QSO, fast QSO, edit, delete, duplicates, search.</summary>
Public Class QsoTests

    Private Shared Function Righe(ByVal g As DataGridView, ByVal callsign As String) As Integer
        Return g.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells("CALLSIGN").Value) = callsign)
    End Function

    <Fact>
    Public Sub NewQsoIsSavedInTheOpenLogWithItsCountryAndShownInTheLogView()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            Dim r = l.Qso("DL1ABC")
            Console.WriteLine("DBG rows " & r.Rows.Count & " dt " & CType(l.Griglia.DataSource, DataTable).Rows.Count & " vis " & l.Griglia.Visible & " grid " & l.Griglia.Rows.Count & " cols " & l.Griglia.ColumnCount & " lastlog " & CStr(LogAperto.Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"MainConfiguration", "LastLogUsed"})) & " forms " & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(x) x.Name)))
            Assert.Equal(1, r.Rows.Count)
            Assert.Equal(230, CInt(r.Rows(0)("CODEDXCC")))
            Assert.Equal("IK0TST", CStr(r.Rows(0)("MYCALL")))
            Assert.Equal(1, Righe(l.Griglia, "DL1ABC"))
        End Using
    End Sub

    <Fact>
    Public Sub CallAlreadyWorkedOnTheSameBandAndModeShowsRedInTheQsoWindow()
        Using l As New LogAperto()
            Dim f = l.Logga("DL1ABC")
            Dim q As New ClassBBlogger.QSOLOG()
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

    <Fact>
    Public Sub FastQsoGoesThroughItsBufferIntoTheLog()
        Using l As New LogAperto()
            Dim f As New FormQSOFast()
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
            Dim id = CInt(l.Qso("OE1XYZ").Rows(0)("ID"))
            For Each r As DataGridViewRow In l.Griglia.Rows
                r.Selected = CInt(r.Cells("ID").Value) = id
            Next
            l.Logger.ModificaQSO()
            Dim f = Application.OpenForms("FormQSO")
            Assert.Equal("OE1XYZ", Parte(Of TextBox)(f, "TextCall").Text)
            Parte(Of TextBox)(f, "TextNameOM").Text = "HANS"
            Parte(Of Button)(f, "BtnSave").PerformClick()
            Assert.Equal("HANS", CStr(l.Qso("OE1XYZ").Rows(0)("NAMEOM")))
            Assert.Equal("HANS", CStr(l.Griglia.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("ID").Value) = id).Cells("NAMEOM").Value))
        End Using
    End Sub

    <Fact>
    Public Sub QsoDeletedFromTheLogViewLeavesLogAndGrid()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            l.Logga("OE1XYZ").Close()
            For Each r As DataGridViewRow In l.Griglia.Rows
                r.Selected = CStr(r.Cells("CALLSIGN").Value) = "DL1ABC"
            Next
            Durante(Sub() Parte(Of ToolStripMenuItem)(l.Logger, "MenuEliminaQSO").PerformClick())
            Console.WriteLine("DBG2 " & String.Join(",", l.Bbl.TabellaParametri("SELECT ID, CALLSIGN FROM mylog").Rows.Cast(Of DataRow).Select(Function(x) x(0).ToString & x(1).ToString)))
            Assert.Equal(0, l.Qso("DL1ABC").Rows.Count)
            Assert.Equal(0, Righe(l.Griglia, "DL1ABC"))
            Assert.Equal(1, Righe(l.Griglia, "OE1XYZ"))
        End Using
    End Sub

    <Fact>
    Public Sub SearchF3FindsTheCallInTheOpenLog()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            l.Logga("OE1XYZ").Close()
            Dim trovati As New List(Of String)
            Dim idVisibile As Boolean = True
            Durante(Sub() l.Logger.SearchLog(), "FormRicerche",
                    Sub(f)
                        Parte(Of TextBox)(f, "TextFind").Text = "OE1"
                        Chiama(f, "AvviaRicerca")
                        Dim g = Parte(Of DataGridView)(f, "GridFound")
                        trovati.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CALLSIGN").Value)))
                        idVisibile = g.Columns("ID").Visible
                        f.Close()
                    End Sub)
            Assert.Equal({"OE1XYZ"}, trovati)
            Assert.False(idVisibile)
        End Using
    End Sub

    <Fact>
    Public Sub QsoDeletedFromTheSearchLeavesItsOwnRowOfTheLogView()
        Using l As New LogAperto()
            l.Logga("DL1ABC").Close()
            l.Logga("OE1XYZ").Close()
            ' the QSO that is not in the log view's first row
            Dim altro = CStr(l.Griglia.Rows(1).Cells("CALLSIGN").Value)
            Dim primo = CStr(l.Griglia.Rows(0).Cells("CALLSIGN").Value)
            Durante(Sub() l.Logger.SearchLog(), "FormRicerche",
                    Sub(f)
                        Parte(Of TextBox)(f, "TextFind").Text = altro
                        Chiama(f, "AvviaRicerca")
                        Parte(Of DataGridView)(f, "GridFound").Rows(0).Selected = True
                        Parte(Of ToolStripMenuItem)(f, "MenuEliminaQSO").PerformClick()
                        f.Close()
                    End Sub)
            Assert.Equal(0, l.Qso(altro).Rows.Count)
            Assert.Equal(0, Righe(l.Griglia, altro))
            Assert.Equal(1, Righe(l.Griglia, primo))
        End Using
    End Sub

    <Fact>
    Public Sub SpeedSearchFindsTheQsosOfAReference()
        Using l As New LogAperto()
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
