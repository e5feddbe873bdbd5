Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports BBlogger

''' <summary>The DX cluster panel (UCcluster) on a telnet node added through FormNodeCluster at 127.0.0.1, where the
''' DX cluster stand-in (stubs/DxCluster) listens; a copy of the program's folder holds operator I1TEST.</summary>
Public Class ClusterTests

    ''' <summary>
    ''' The program's ModuleGlobal type; Connesso sets its shared BBL and VistaLogOM fields through
    ''' it.
    ''' </summary>
    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")

    ' The designer's controls are Friend members of BBlogger.exe: taken by name.
    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        ' Only properties are searched here. A missing one makes GetProperty return Nothing and
        ' GetValue throw.
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    Private Shared Sub Riga(ByVal db As String, ByVal tabella As String, ByVal colonne As String, ParamArray valori As Object())
        Using c As New SqliteConnection("Data Source=" & db)
            c.Open()
            ' Values are bound as @p0, @p1 and so on, and their count must match the column list.
            Using cmd As New SqliteCommand("INSERT INTO " & tabella & " (" & colonne & ") VALUES (" &
                                           String.Join(",", Enumerable.Range(0, valori.Length).Select(Function(i) "@p" & i)) & ")", c)
                For i As Integer = 0 To valori.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valori(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Pumps the UI (the socket callbacks Invoke onto it) until the condition holds, 10 s at most.
    Private Shared Function Attendi(ByVal condizione As Func(Of Boolean)) As Boolean
        Dim fine As Date = Now.AddSeconds(10)
        ' Each pass pumps messages and sleeps 20 ms. "And" evaluates both sides every time.
        While Not condizione() And Now < fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The condition is checked once more after the loop, so one that turns true at the
        ' deadline still passes.
        Return condizione()
    End Function

    ''' <summary>Adds the node as the SETUP tab's "Add node" does, opens the panel and connects it to the stand-in.</summary>
    Private Shared Sub Connesso(ByVal prova As Action(Of UCcluster, DxClusterServer))
        Dim programma As New CartellaProgramma()
        Dim cartella As String = programma.Cartella
        Dim dblog As String = Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb")
        ' The operator and a MAINLOG view; this call is what the login later sends to the node.
        Riga(dblog, "tabellauser", "MYCALL,STATE,TYPEOM", "I1TEST", "ITALY", "0")
        Riga(dblog, "viste", "MYCALL,LOGNAME,TIPOLOG", "I1TEST", "MAINLOG", 0)
        ' Port 0; the port actually in use is read back from server.Port for the node's address.
        Dim server As New DxClusterServer(0)
        ' The server and the copied folder are released in the Finally, whatever the job does.
        Try
            Dim bbl As New ClassBBlogger()
            Globale.GetField("BBL").SetValue(Nothing, bbl)
            Globale.GetField("VistaLogOM").SetValue(Nothing, bbl.GetMyVistaData("MAINLOG"))
            Using nodo As New FormNodeCluster()
                nodo.NODO.Name = ""
                nodo.NODO.Tipo = "T"
                nodo.Show()
                Parte(Of TextBox)(nodo, "TextName").Text = "STANDIN"
                Parte(Of TextBox)(nodo, "TextAddress").Text = "127.0.0.1"
                Parte(Of TextBox)(nodo, "TextPort").Text = server.Port.ToString()
                ' Save stores the node the panel then connects to.
                Parte(Of Button)(nodo, "BtnSave").PerformClick()
            End Using
            ' A plain host form, sized for the docked panel.
            Using f As New Form With {.Width = 1000, .Height = 700}
                Dim cluster As New UCcluster With {.Dock = DockStyle.Fill}
                f.Controls.Add(cluster)
                f.Show()
                ' The click only starts the link. The login completes through socket callbacks,
                ' hence the wait below.
                Parte(Of ToolStripButton)(cluster, "BtnConnect").PerformClick()
                ' logged in: the node's prompt has reached the CLUSTER MONITOR
                Assert.True(Attendi(Function() cluster.Connesso And Parte(Of RichTextBox)(cluster, "TextClusterRX").Text.Contains("dxspider >")))
                prova(cluster, server)
            End Using
        Finally
            ' The server is stopped before the folder copy is disposed.
            server.Stop()
            programma.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ConnectLogsInWithTheOperatorsCall()
        Connesso(Sub(cluster, server)
                     ' The first line the node receives is the operator's call.
                     Assert.Equal("I1TEST", server.Received(0))
                     Assert.Contains("Hello I1TEST", Parte(Of RichTextBox)(cluster, "TextClusterRX").Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SpotLinesFillMonitorFilteredSpotsAndBands()
        Connesso(Sub(cluster, server)
                     server.Send("DX de K1ABC:     14074.0  IK2XYZ   FT8  1234Z")
                     Dim spots = Parte(Of DataGridView)(cluster, "Gridspot")
                     ' Waits until exactly one spot row has arrived.
                     Assert.True(Attendi(Function() spots.RowCount = 1))
                     Assert.Contains("IK2XYZ   FT8", Parte(Of RichTextBox)(cluster, "TextClusterRX").Text)
                     Assert.Equal("IK2XYZ", spots.Rows(0).Cells("colcall").Value)
                     ' The country is resolved from the call's prefix.
                     Assert.Equal("ITALY", spots.Rows(0).Cells("colcountry").Value)
                     Assert.Equal("FT8", spots.Rows(0).Cells("colnote").Value)
                     ' BANDS: the 20 m button shows the spots of that band
                     Parte(Of TabControl)(cluster, "TabCluster").SelectedIndex = 2
                     Dim banda = Parte(Of FlowLayoutPanel)(cluster, "FlowBands").Controls.OfType(Of Button)().First(Function(b) b.Text = "20 Mt")
                     banda.PerformClick()
                     Dim bande = Parte(Of DataGridView)(cluster, "GridBands")
                     ' The 20 m button shows the one spot at 14074.0.
                     Assert.Equal(1, bande.RowCount)
                     Assert.Equal("IK2XYZ", bande.Rows(0).Cells("colcall2").Value)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SendSpotSendsTheDxCommand()
        Connesso(Sub(cluster, server)
                     Parte(Of ToolStripButton)(cluster, "BtnSendSpot").PerformClick()
                     Dim spot As FormSpotDx = Application.OpenForms.OfType(Of FormSpotDx)().Single()
                     Parte(Of TextBox)(spot, "TextFq").Text = "14074"
                     Parte(Of TextBox)(spot, "TextCall").Text = "IK2XYZ"
                     Parte(Of TextBox)(spot, "TextInfo").Text = "FT8"
                     Parte(Of Button)(spot, "BtnOk").PerformClick()
                     ' The frequency typed as 14074 goes out as 14074.0, after the DX command and
                     ' the call and before the info text.
                     Assert.True(Attendi(Function() server.Received.Contains("DX IK2XYZ 14074.0 FT8")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub UpAndDownStepThroughTheCommandsSent()
        Connesso(Sub(cluster, server)
                     Dim riga = Parte(Of RichTextBox)(cluster, "TextClusterTX")
                     ' Calls the non-public KeyDown handler directly, with the text box as sender.
                     Dim tasto = Sub(k As Keys) cluster.GetType().GetMethod("TextClusterTX_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cluster, New Object() {riga, New KeyEventArgs(k)})
                     For Each comando In {"WHO", "UPTIME", "TIME"}
                         riga.Text = comando
                         ' Enter sends the line and records it in the command history.
                         tasto(Keys.Enter)
                     Next
                     ' Waits for the last command, so all three are in the history.
                     Assert.True(Attendi(Function() server.Received.Contains("TIME")))
                     ' Up goes back from the newest command, Down forward again
                     tasto(Keys.Up)
                     Assert.Equal("TIME", riga.Text)
                     tasto(Keys.Up)
                     Assert.Equal("UPTIME", riga.Text)
                     tasto(Keys.Up)
                     Assert.Equal("WHO", riga.Text)
                     tasto(Keys.Down)
                     Assert.Equal("UPTIME", riga.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectSaysByeAndClosesTheLink()
        Connesso(Sub(cluster, server)
                     Parte(Of ToolStripButton)(cluster, "BtnDisconnect").PerformClick()
                     Assert.True(Attendi(Function() Not server.Connected))
                     ' BYE is the last line the node received before the link closed.
                     Assert.Equal("BYE", server.Received.Last())
                     Assert.False(cluster.Connesso)
                     ' The Connect button is enabled again, ready for a new link.
                     Assert.True(Parte(Of ToolStripButton)(cluster, "BtnConnect").Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub NodeClosingTheLinkLeavesThePanelNotConnected()
        Connesso(Sub(cluster, server)
                     ' Stopping the server closes the link from the node's side, and the panel
                     ' must notice this on its own.
                     server.Stop()
                     Assert.True(Attendi(Function() Not cluster.Connesso))
                 End Sub)
    End Sub
End Class
