Imports BBloggerUpgrade
Imports Mono.Data.Sqlite

Public Class UpgradeTests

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

    Private Shared Function Scalar(file As String, query As String) As Object
        Using con As New SqliteConnection("Data Source=" & file), cmd As New SqliteCommand(query, con)
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ManagerUpdateMergesPersonalManagersIntoManagerDb()
        Dim dir = Path.Combine(Application.StartupPath, "filesdatabase")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Sql(Path.Combine(dir, "db_log.mdb"), "CREATE TABLE mymanagers(call TEXT, manag TEXT, anno TEXT, info TEXT)",
            "INSERT INTO mymanagers VALUES('9A1XX','IK2AAA','2025','direct'),('K1OLD','W1MGR','2019','')")
        Sql(Path.Combine(dir, "manager.mdb"), "CREATE TABLE managers(call TEXT, manag TEXT, anno TEXT, info TEXT, info2 TEXT)",
            "INSERT INTO managers VALUES('K1OLD','W1MGR','2019','','')")
        Sql(Path.Combine(dir, "dxcc.mdb"))

        Dim upd As New ClassBBloggerUpd
        upd.LoadPersonalManager()

        Assert.Equal(2L, Scalar(Path.Combine(dir, "manager.mdb"), "SELECT count(*) FROM managers"))
        Assert.Equal("direct", Scalar(Path.Combine(dir, "manager.mdb"), "SELECT info FROM managers WHERE call='9A1XX' AND manag='IK2AAA'"))
    End Sub

    <Fact>
    Public Sub DownloadedPackageUnzipsAndAwardCountIsRead()
        Dim award = Path.Combine(Application.StartupPath, "filesaward")
        Dim temp = Path.Combine(Application.StartupPath, "TemporaryFile") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(temp)
        Dim made = Path.Combine(Path.GetTempPath(), "IOTA.mdb")
        File.Delete(made)
        Sql(made, "CREATE TABLE IOTA(ID INTEGER PRIMARY KEY, ref TEXT)", "INSERT INTO IOTA(ref) VALUES('EU-001'),('EU-002'),('EU-003')")
        Dim zip As New ClassZIP
        zip.Compress(made, temp & "IOTA.zip")
        File.Delete(temp & "IOTA.mdb")
        zip.Uncompress(temp & "IOTA.zip", temp)
        Directory.CreateDirectory(award)
        File.Copy(temp & "IOTA.mdb", Path.Combine(award, "IOTA.mdb"), True)

        Assert.Equal(3, New ClassBBloggerUpd().GetRecordCountAward("IOTA"))
    End Sub
End Class
