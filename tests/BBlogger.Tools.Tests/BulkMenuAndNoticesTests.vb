Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

' The search window's bulk menu, the update notice and the credit import without an office suite.
Partial Public Class ToolsTests

    <Fact>
    Public Sub SearchWindowBulkMenuEditsAndDeletesBothSelectedQsos()
        Using p As New Programma()
            p.Qso("TestLog", "DL1ABC", "40m", "GERMANY", #2024-03-01 10:00#)
            p.Qso("TestLog", "OE1XYZ", "40m", "AUSTRIA", #2024-03-02 11:00#)
            Dim f As New FormRicerche()
            f.Show()
            ' The search kind at index 6 with "40m" as its value finds both QSOs. The bulk edit
            ' below changes exactly two rows, which confirms this.
            Parte(Of ComboBox)(f, "CmbFind").SelectedIndex = 6
            Parte(Of ComboBox)(f, "CmbJolly").Text = "40m"
            Chiama(f, "AvviaRicerca")
            Dim g = Parte(Of DataGridView)(f, "GridFound")
            ' both found rows selected, then the right button pressed on the first, as the grid receives it
            Dim destro = Sub()
                             g.Rows(0).Selected = True
                             g.Rows(1).Selected = True
                             ' The point is 5 pixels inside the CALLSIGN cell of the first row, so
                             ' the grid takes the press as being on that row.
                             Dim c = g.GetCellDisplayRectangle(g.Columns("CALLSIGN").Index, 0, False)
                             ' OnMouseDown is invoked by reflection, so the grid handles the right
                             ' button as if it were a real press.
                             GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, c.X + 5, c.Y + 5, 0)})
                             ' The condition is never true, so this only pumps messages for one
                             ' second to let the menu open.
                             Attendi(Function() False, 1)
                         End Sub
            destro()
            Parte(Of ToolStripMenuItem)(f, "MenuModQso").PerformClick()
            ' The change window is found by name among the open forms, so it is open once the menu
            ' click returns.
            Dim q = Application.OpenForms("FormQsoChange")
            Parte(Of RadioButton)(q, "OptComment").Checked = True
            Parte(Of TextBox)(q, "TextComment").Text = "BOTH"
            Durante(Sub() Parte(Of Button)(q, "BtnOk").PerformClick())
            ' Both selected QSOs got the comment, not only the one under the mouse.
            Assert.Equal(2, p.Bbl.TabellaParametri("SELECT * FROM mylog WHERE COMMENT=?", "BOTH").Rows.Count)
            ' Both rows are selected again before the delete.
            destro()
            Durante(Sub() Parte(Of ToolStripMenuItem)(f, "MenuDelSelection").PerformClick())
            ' An empty list of calls means both QSOs were deleted.
            Assert.Equal("", p.Calls("TestLog"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CheckUpdateNamesTheNewReleaseAndThePreviewOfTheProgram()
        Using p As New Programma()
            Dim libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            libera.Start()
            Dim porta = CType(libera.LocalEndpoint, Net.IPEndPoint).Port
            libera.Stop()
            ' VersioneBBL gives one URL for the stable release and one for the preview, both on
            ' the free port.
            File.WriteAllLines(Path.Combine(p.Cartella, "VersioneBBL"), {"[Stabile]", "URL=http://127.0.0.1:" & porta & "/s.txt", "[Anteprima]", "URL=http://127.0.0.1:" & porta & "/a.txt"})
            File.WriteAllText(Path.Combine(p.Cartella, "s.txt"), "99.0")
            File.WriteAllText(Path.Combine(p.Cartella, "a.txt"), "99.1")
            ' no check of its own at the start
            Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, {"CheckUpdateVersion", "Interval", "0"})
            ' The update-server script sits four folders above the test binaries. It serves the
            ' copied folder on the chosen port.
            Dim serve = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "UpdateServer", "serve.sh"))
            Dim servizio = Process.Start(New ProcessStartInfo("sh", """" & serve & """ """ & p.Cartella & """ " & porta) With {.UseShellExecute = False})
            Try
                ' The check waits until the server accepts a connection, for at most 10 seconds.
                Attendi(Function()
                            Try
                                Using c As New Net.Sockets.TcpClient("127.0.0.1", porta)
                                End Using
                                Return True
                            Catch ex As Net.Sockets.SocketException
                                Return False
                            End Try
                        End Function, 10)
                Using b = p.Principale()
                    ' Each call clicks the update menu item and reads the message of the update
                    ' window, then closes it so the next call can open it again.
                    Dim avviso = Function()
                                     Dim testo = ""
                                     Durante(Sub() Parte(Of ToolStripMenuItem)(b, "CheckBBLoggerUpdateToolStripMenuItem").PerformClick(), "FormUpdate",
                                             Sub(u)
                                                 testo = Parte(Of Label)(u, "LblMessage").Text
                                                 u.Close()
                                             End Sub)
                                     Return testo
                                 End Function
                    Assert.Equal("BBlogger Release 99.0", avviso())
                    ' Once the stable version is "0", the notice names the preview.
                    File.WriteAllText(Path.Combine(p.Cartella, "s.txt"), "0")
                    Assert.Equal("BBlogger Preview 99.1", avviso())
                    Globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                End Using
            Finally
                ' The server process is stopped even when an assertion fails.
                servizio.Kill()
                servizio.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WwffCreditImportWithoutAnOfficeSuiteNamesTheSuiteAndCreditsNothing()
        Using p As New Programma()
            ' The QSO carries a WWFF reference, which the CSV below names.
            p.Bbl.ExecSqlParametri("INSERT INTO mylog (MYCALL, LOGNAME, TIPO_LOG, CALLSIGN, WFF, DATAUTC) VALUES (?, ?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "I1ABC", "IFF-0001", #2024-03-01 10:00#)
            Dim csv = Path.Combine(p.Cartella, "wwff.csv")
            File.WriteAllText(csv, "IFF-0001")
            Dim f As New FormFile()
            f.Show()
            Parte(Of ComboBox)(f, "CmbFileImport").SelectedIndex = 6
            Parte(Of TextBox)(f, "TextPathImport").Text = csv
            ' the registry holds no office suite here
            Dim testi = Durante(Sub() Parte(Of Button)(f, "BtnImportAdif").PerformClick())
            f.Close()
            Assert.Equal("Excel or OpenOffice Calc is needed", testi.Last())
            ' Nothing is credited: no award row is marked 'A'.
            Assert.Equal(0, p.Bbl.TabellaParametri("SELECT * FROM awdtable WHERE aWFF='A'").Rows.Count)
        End Using
    End Sub
End Class
