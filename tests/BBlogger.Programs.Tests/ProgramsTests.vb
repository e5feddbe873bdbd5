Imports System.IO
Imports System.IO.Compression
Imports System.Linq
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The programs that BBlogger starts (BBTools\BackupRestore.exe, WSJT_I\Wsjt_I.exe), started through
''' its own code from a copy of the program's folder, and the files the two sides exchange.</summary>
Public Class ProgramsTests

    ' Application.StartupPath is the folder of the process's first argument: it is set to the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Private Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")

    Private Shared Sub NellaCopia(ByVal prova As Action(Of String))
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerProgs" & Guid.NewGuid().ToString("N"))
        System.Diagnostics.Process.Start("cp", "-a """ & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger")) & """ """ & cartella & """").WaitForExit()
        Dim argomenti As String() = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, New String() {Path.Combine(cartella, "BBlogger.exe")})
        Try
            prova(cartella)
        Finally
            mono_runtime_set_main_args(argomenti.Length, argomenti)
            Directory.Delete(cartella, True)
        End Try
    End Sub

    ' Under Mono every program is "mono-sgen" to Process.GetProcessesByName: the command line tells them apart.
    ' Waits up to 10 s for the program to run (or, with finito, to have ended); True while it runs.
    Private Shared Function Attivo(ByVal programma As String, Optional ByVal finito As Boolean = False) As Boolean
        For i As Integer = 1 To 50
            Dim trovato As Boolean = Directory.GetDirectories("/proc").Any(Function(d)
                                                                                  Try
                                                                                      Return File.ReadAllText(d & "/cmdline").Contains(programma) AndAlso Not File.ReadAllText(d & "/stat").Contains(") Z ")
                                                                                  Catch
                                                                                      Return False
                                                                                  End Try
                                                                              End Function)
            If trovato <> finito OrElse i = 50 Then Return trovato
            Thread.Sleep(200)
        Next
        Return False
    End Function

    Private Shared Function Testo(ByVal f As Form, ByVal nome As String) As String
        Return CType(f.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(f), Control).Text
    End Function

    Private Shared Sub Chiama(ByVal f As Form, ByVal nome As String)
        f.GetType().GetMethod(nome, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
    End Sub

    <Fact>
    Public Sub EseguiBackupRestoreStartsTheBackupThatZipsTheDatabase()
        NellaCopia(Sub(cartella)
                       Dim zip As String = Path.Combine(cartella, "BKP", "Log_1.zip")
                       Directory.CreateDirectory(Path.GetDirectoryName(zip))
                       ' the satellite list that BBlogger's start writes (ClassBBlogger.ReadSatFile), which Backup copies
                       File.WriteAllText(Path.Combine(cartella, "Satlist.txt"), "AO-07" & vbCrLf)
                       Globale.GetMethod("EseguiBackupRestore").Invoke(Nothing, New Object() {"Backup", Path.Combine(cartella, "FilesDataBase"), zip, cartella})
                       ' the user's Start in the Backup window: four tabs from the first control reach it
                       Process.Start("xdotool", "search --sync --name ""BBLogger Backup"" sleep 1 windowfocus --sync %1 key Tab Tab Tab Tab space").WaitForExit(30000)
                       Dim nomi As String() = Nothing
                       For i As Integer = 1 To 60
                           Try
                               Using z = ZipFile.OpenRead(zip)
                                   nomi = z.Entries.Select(Function(e) e.FullName).ToArray()
                               End Using
                               Exit For
                           Catch
                               Thread.Sleep(1000)
                           End Try
                       Next
                       Assert.Contains("DB_LOG.mdb", nomi)
                       Assert.Contains("BBLconfig.ini", nomi)
                       ' the window closes itself once the zip is made
                       Assert.False(Attivo(Path.Combine(cartella, "BBTools", "BackupRestore.exe"), True))
                   End Sub)
    End Sub

    ' Starts Wsjt_I through the window's own AvviaWsjtx with the [WSJT_I] settings given, has invia act as WSJT-X until
    ' wsjt_i.tmp appears, lets the window's timer routine read it, then stops the bridge through FermaWsjtx.
    Private Shared Sub Ponte(ByVal f As Form, ByVal cartella As String, ByVal impostazioni As String(), ByVal invia As Action)
        For Each voce As String In impostazioni
            Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"WSJT_I", voce.Split("="c)(0), voce.Substring(voce.IndexOf("="c) + 1)})
        Next
        Dim tmp As String = Path.Combine(Path.GetTempPath(), "WSJT_I", "wsjt_i.tmp")
        ' the record last read is kept in wsjt_i_pre.tmp, and the same text is not read twice
        File.Delete(Path.Combine(Path.GetTempPath(), "WSJT_I", "wsjt_i_pre.tmp"))
        Chiama(f, "AvviaWsjtx")
        For i As Integer = 1 To 40
            If File.Exists(tmp) Then Exit For
            invia()
            Thread.Sleep(500)
        Next
        ' the window reads the file on odd seconds only
        For i As Integer = 1 To 40
            If Not File.Exists(tmp) Then Exit For
            Chiama(f, "timerWsjtxSub")
            Thread.Sleep(100)
        Next
        Dim programma As String = Path.Combine(cartella, "WSJT_I", "Wsjt_I.exe")
        Assert.True(Attivo(programma))
        Chiama(f, "FermaWsjtx")
        Assert.False(Attivo(programma, True))
    End Sub

    Private Shared Function Be(ByVal v As ULong, ByVal n As Integer) As Byte()
        Return BitConverter.GetBytes(v).Take(n).Reverse().ToArray()
    End Function

    Private Shared Function Qs(ByVal s As String) As Byte()
        Return Be(CULng(s.Length), 4).Concat(Text.Encoding.UTF8.GetBytes(s)).ToArray()
    End Function

    <Fact>
    Public Sub SwlWindowStartsWsjtIAndTakesItsQsoLoggedDatagram()
        ' WSJT-X's QSO Logged message (type 5) as a QDataStream: times are Julian day, milliseconds and UTC
        Dim ora As Func(Of ULong, Byte()) = Function(ms) Be(2460000, 8).Concat(Be(ms, 4)).Concat(New Byte() {1}).ToArray()
        Dim d As Byte() = New Byte()() {Be(&HADBCCBDAUL, 4), Be(2, 4), Be(5, 4), Qs("WSJT-X"), ora(45296000), Qs("k1abc"), Qs("FN42"), Be(14075500, 8), Qs("ft8"),
            Qs("-10"), Qs("-07"), Qs("50"), Qs("hi"), Qs(""), ora(45180000), Qs(""), Qs("IK2XYZ"), Qs("JN45"), Qs(""), Qs(""), Qs("TR")}.SelectMany(Function(b) b).ToArray()
        NellaCopia(Sub(cartella)
                       Using f As New FormSwl(), u As New UdpClient()
                           Ponte(f, cartella, {"Modo=UDP", "IP=127.0.0.1", "Port=22413", "MsgID=5"}, Sub() u.Send(d, d.Length, "127.0.0.1", 22413))
                           Assert.Equal("K1ABC", Testo(f, "TextCall"))
                           Assert.Equal("14.0755", Testo(f, "TextFreq"))
                           Assert.Equal("-07", Testo(f, "CmbRstr"))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub QsoWindowStartsWsjtIOnTheAdifLogAndTakesTheQsoAppended()
        NellaCopia(Sub(cartella)
                       Dim adi As String = Path.Combine(cartella, "wsjtx_log.adi")
                       File.WriteAllText(adi, "WSJT-X ADIF Export<eoh>" & vbLf)
                       Using f As New FormQSO()
                           Ponte(f, cartella, {"Modo=ADIF", "Path=" & adi}, Sub() File.AppendAllText(adi, "<call:5>DL1AA <mode:3>FT8 <qso_date:8>20240102 <time_on:6>101500 <freq:9>14.075600 <eor>" & vbLf))
                           Assert.Equal("DL1AA", Testo(f, "TextCall"))
                           Assert.Equal("14.0756", Testo(f, "TextFreq"))
                       End Using
                   End Sub)
    End Sub
End Class
