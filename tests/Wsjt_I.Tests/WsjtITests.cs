/*
 * Tests the two ways Wsjt_I receives a logged QSO: a big-endian UDP datagram sent to a
 * WsjtxUdpServer, and a QSO appended to an ADIF file that Program.SeguiAdif reads. Each path
 * writes one pipe-separated record to the fixed file Tmp. The constructor deletes that file so
 * each test reads only its own record. msgId is static, so each test sets it first.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Wsjt_I;
using WsjtxUtils.WsjtxUdpServer;
using Xunit;

public class WsjtITests
{
    static readonly string Tmp = Path.GetTempPath() + @"WSJT_I\wsjt_i.tmp";

    /// <summary>
    /// Waits at most 50 × 100 ms = 5 s, and returns null if the file never appears.
    /// </summary>
    static string WaitRecord()
    {
        // The record is written after the file is created: wait for its text, not the file alone.
        for (int i = 0; i < 50 && !(File.Exists(Tmp) && new FileInfo(Tmp).Length > 0); i++) Thread.Sleep(100);
        return File.Exists(Tmp) ? File.ReadAllText(Tmp) : null;
    }

    /// <summary>
    /// BitConverter uses the machine's byte order; reversing it gives big-endian on a little-endian
    /// machine, e.g. U32(2) → 00 00 00 02.
    /// </summary>
    static byte[] U32(uint v) => Enumerable.Reverse(BitConverter.GetBytes(v)).ToArray();
    static byte[] U64(ulong v) => Enumerable.Reverse(BitConverter.GetBytes(v)).ToArray();
    /// <summary>
    /// Writes a 32-bit length prefix followed by the UTF-8 bytes, e.g. "hi" → 00 00 00 02 68 69.
    /// </summary>
    static byte[] Str(string s) => U32((uint)Encoding.UTF8.GetByteCount(s)).Concat(Encoding.UTF8.GetBytes(s)).ToArray();
    /// <summary>
    /// Writes a 64-bit day count, then the milliseconds of the day as 32 bits, then one more byte.
    /// For example, 45296000 ms is 12 h 34 min 56 s, the 12:34:56Z in the expected record.
    /// </summary>
    static byte[] Time(long julianDay, uint ms) => U64((ulong)julianDay).Concat(U32(ms)).Concat(new byte[] { 1 }).ToArray();

    public WsjtITests()
    {
        Directory.CreateDirectory(Path.GetTempPath() + "WSJT_I");
        File.Delete(Tmp);
    }

    [Fact]
    public void QsoLoggedDatagramBecomesRecord()
    {
        WriteMessageToConsoleAsJsonHandler.msgId = 5;
        var cts = new CancellationTokenSource();
        new WsjtxUdpServer(new WriteMessageToConsoleAsJsonHandler(), IPAddress.Loopback, 22399).Start(cts);
        // The expected record shows the lower-case "k1abc" and "ft8" turned to upper case. The
        // frequency 14075500 is kept as it is. The second Time, 45180000 ms, gives 12:33:00.
        var d = new[] { U32(0xadbccbda), U32(2), U32(5), Str("WSJT-X"), Time(2460000, 45296000), Str("k1abc"), Str("FN42"),
            U64(14075500), Str("ft8"), Str("-10"), Str("-07"), Str("50"), Str("hi"), Str(""), Time(2460000, 45180000),
            Str(""), Str("IK2XYZ"), Str("JN45"), Str(""), Str(""), Str("TR") }.SelectMany(b => b).ToArray();
        new UdpClient().Send(d, d.Length, "127.0.0.1", 22399);
        string rec = WaitRecord();
        cts.Cancel();
        Assert.Equal("5|2023-02-24T12:33:00Z|2023-02-24T12:34:56Z|14075500|FT8|K1ABC|FN42|-10|-07|WSJT-X|50|hi|TR|||", rec);
    }

    [Fact]
    public void QsoAppendedToAdifFileBecomesRecord()
    {
        WriteMessageToConsoleAsJsonHandler.msgId = 12;
        string adi = Path.GetTempFileName();
        File.WriteAllText(adi, "log<eoh>\n");
        // The position is taken after the header, so SeguiAdif reads only the appended QSO. It
        // returns the new position, which must equal the file length.
        long pos = new FileInfo(adi).Length;
        File.AppendAllText(adi, "<call:5>DL1AA <mode:3>FT8 <qso_date:8>20240102 <time_on:6>101500 <freq:9>14.075600 <eor>\n");
        pos = Program.SeguiAdif(new WriteMessageToConsoleAsJsonHandler(), adi, pos);
        Assert.Equal(new FileInfo(adi).Length, pos);
        // The ADIF frequency 14.075600 becomes 14075600. The date and time_on are joined into a
        // time with no trailing Z, unlike the UDP record.
        Assert.Equal("5|2024-01-02T10:15:00||14075600|FT8|DL1AA||||WSJT-X||||||", WaitRecord());
    }
}
