Imports BBloggerUpgrade
Imports Mono.Data.Sqlite

Public Class UpgradeTests

    ''' <summary>
    ''' The parent folder is created first, so that a database can be made in a folder that does not
    ''' exist yet. The statements run in order on one connection.
    ''' </summary>
    Private Shared Sub Sql(file As String, ParamArray statements As String())
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using con As New SqliteConnection("Data Source=" & file)
            con.Open()
            For Each s In statements
                Using cmd As New SqliteCommand(s, con)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row. count(*) comes back as a Long,
    ''' which is why the assertions compare with 2L and 3L.
    ''' </summary>
    Private Shared Function Scalar(file As String, query As String) As Object
        Using con As New SqliteConnection("Data Source=" & file), cmd As New SqliteCommand(query, con)
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>
    ''' Unlike the web tests' version, only non-public instance properties are searched.
    ''' </summary>
    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(o), T)
    End Function

    <Fact>
    Public Sub ManagerUpdateMergesPersonalManagersIntoManagerDb()
        Using programma As New CartellaProgramma()
            Dim dir = Path.Combine(programma.Cartella, "FilesDataBase")
            ' K1OLD is both a personal manager and already in MANAGER.mdb. A total of 2 rows
            ' afterwards shows it was not added twice, while 9A1XX was added.
            Sql(Path.Combine(dir, "DB_LOG.mdb"), "INSERT INTO MYMANAGERS (CALL, MANAG, ANNO, INFO) VALUES ('9A1XX','IK2AAA','2025','direct'),('K1OLD','W1MGR','2019','')")
            Sql(Path.Combine(dir, "MANAGER.mdb"), "INSERT INTO managers (CALL, MANAG, ANNO, INFO, INFO2) VALUES ('K1OLD','W1MGR','2019','','')")

            ' Call lets a method be invoked on a new instance as a statement.
            Call New ClassBBloggerUpd().LoadPersonalManager()

            Assert.Equal(2L, Scalar(Path.Combine(dir, "MANAGER.mdb"), "SELECT count(*) FROM managers"))
            ' The personal INFO value comes into the merged row.
            Assert.Equal("direct", Scalar(Path.Combine(dir, "MANAGER.mdb"), "SELECT info FROM managers WHERE call='9A1XX' AND manag='IK2AAA'"))
        End Using
    End Sub

    <Fact>
    Public Sub NewerBBloggerInTheUpdateListIsOffered()
        Using programma As New CartellaProgramma()
            Dim f As New FormAutoDownload()
            ' The updater object is put in by hand, because LoadDBfile is called without the form
            ' being shown.
            GetType(FormAutoDownload).GetField("BBLupgrade", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, New ClassBBloggerUpd())
            ' the update list's line for the program itself (the built BBlogger.exe is version 0.0.0.0)
            Dim df = CType(GetType(FormAutoDownload).GetMethod("LoadDBfile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {"<BBLOGGER>20991231<"}), FormAutoDownload.DBfile)
            ' A date of 20991231 is later than the built program, so the line is offered as an
            ' upgrade.
            Assert.True(df.IsUpgrade)
            Assert.EndsWith(" : BBLOGGER", df.fileName)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadedPackageUnzipsAndAwardCountIsRead()
        Using programma As New CartellaProgramma()
            ' One island, EU-001, is already in the copy's award database before the update.
            Sql(Path.Combine(programma.Cartella, "FilesAward", "IOTA.mdb"), "INSERT INTO IOTA (IOTA_REF) VALUES ('EU-001')")
            ' the update server's folder: its list and the package IOTA.zip, the build's IOTA.mdb with three islands
            Dim server = Path.Combine(programma.Cartella, "server")
            Directory.CreateDirectory(Path.Combine(server, "upd"))
            Dim pacchetto = Path.Combine(server, "IOTA.mdb")
            File.Copy(Path.Combine(Radice, "out", "BBlogger", "FilesAward", "IOTA.mdb"), pacchetto)
            ' (the updater takes a package over 1000 bytes only: the islands have long names)
            Dim nome = Function() String.Concat(Enumerable.Range(0, 30).Select(Function(i) Guid.NewGuid().ToString("N")))
            ' EU-001 repeats the island already in the copy, so the count after the update is 3,
            ' not 4.
            Sql(pacchetto, "INSERT INTO IOTA (IOTA_REF, ISLAND_NAME) VALUES ('EU-001','" & nome() & "'),('EU-002','" & nome() & "'),('EU-003','" & nome() & "')")
            Call New ClassZIP().Compress(pacchetto, Path.Combine(server, "upd", "IOTA.zip"))
            ' The update list offers only IOTA, dated later than any local copy.
            File.WriteAllText(Path.Combine(server, "bbupd.txt"), "<IOTA>20991231<" & vbCrLf)
            Dim libera As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            libera.Start()
            Dim porta = CType(libera.LocalEndpoint, Net.IPEndPoint).Port
            libera.Stop()
            ' The updater's settings are reached through reflection. The URLs are changed only in
            ' memory, for this process.
            Dim impostazioni = CType(GetType(ClassZIP).Assembly.GetType("BBloggerUpgrade.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
            impostazioni("UpdateListUrl") = "http://127.0.0.1:" & porta & "/bbupd.txt"
            impostazioni("UpdatePackagesUrl") = "http://127.0.0.1:" & porta & "/upd/"
            ' The script serves the server folder on the chosen port.
            Dim servizio = Process.Start(New ProcessStartInfo("sh", """" & Path.Combine(Radice, "stubs", "UpdateServer", "serve.sh") & """ """ & server & """ " & porta) With {.UseShellExecute = False})
            ' a message box of the updater (nothing to update, no network) is answered, so the test ends
            Using risposta As New Timer With {.Interval = 500}
                AddHandler risposta.Tick, Sub()
                                              For Each m As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                                  ' Setting DialogResult on a modal form closes it, so
                                                  ' any updater message box lets the test go on.
                                                  m.DialogResult = DialogResult.OK
                                              Next
                                          End Sub
                risposta.Start()
                Try
                    ' The service is waited for in the same way as in ConServizi, up to about 5 s.
                    For i = 1 To 50
                        Try
                            Using c As New Net.Sockets.TcpClient("127.0.0.1", porta)
                            End Using
                            Exit For
                        Catch ex As Net.Sockets.SocketException
                            Threading.Thread.Sleep(100)
                        End Try
                    Next
                    Using f As New FormAutoDownload()
                        f.Show()
                        ' The test waits up to 20 s, pumping messages, until the list of files to
                        ' download has filled in.
                        Dim fine = Now.AddSeconds(20)
                        Do Until Parte(Of CheckedListBox)(f, "CheckFile").Items.Count > 0 OrElse Now > fine
                            Application.DoEvents()
                        Loop
                        ' OK starts the download and install of the checked packages. The result
                        ' lines land in ListBox1.
                        Parte(Of Button)(f, "BtnOk").PerformClick()
                        ' one package: one added to the island already there, three now
                        Assert.Matches("> IOTA \S+ 2 \S+ : 3$", CStr(Parte(Of ListBox)(f, "ListBox1").Items(0)))
                    End Using
                Finally
                    servizio.Kill()
                    servizio.WaitForExit()
                End Try
            End Using
            ' The three island rows are read back from the copy's database once the form is
            ' closed.
            Assert.Equal(3L, Scalar(Path.Combine(programma.Cartella, "FilesAward", "IOTA.mdb"), "SELECT count(*) FROM IOTA"))
        End Using
    End Sub
End Class
