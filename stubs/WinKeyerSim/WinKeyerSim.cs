// Stand-in for the serial keyer (a WinKeyer-compatible device) that LogOM.WinKeyer's
// WinKeyerHardware talks to. Run on a pseudo-terminal by socat, which hands it the line as
// stdin/stdout:
//   socat PTY,link=/tmp/wk0,rawer EXEC:"mono WinKeyerSim.exe recv.bin [version]"
// It appends every byte it receives to recv.bin and answers as the host protocol asks: the echo
// test (0 4 x) with x, host open (0 2) and get version (0 9) with the version byte (default 23),
// speed pot request (7) with 0x80 | (speed - pot minimum), status request (21) with 0xC0, and it
// echoes each sent character when serial echo (mode register bit 2) is on.
using System;
using System.IO;

static class WinKeyerSim
{
    // Argument byte count of each command 0x00..0x1F (0x00 is the admin command, handled apart).
    static readonly int[] Args = { 0, 1, 1, 1, 2, 3, 1, 0, 0, 1, 0, 1, 1, 1, 1, 15,
                                   1, 1, 1, 0, 1, 0, 1, 1, 1, 1, 1, 2, 1, 1, 0, 0 };

    static int Main(string[] args)
    {
        var input = Console.OpenStandardInput();
        var output = Console.OpenStandardOutput();
        var record = new FileStream(args[0], FileMode.Append, FileAccess.Write, FileShare.ReadWrite);
        byte version = args.Length > 1 ? byte.Parse(args[1]) : (byte)23;
        byte mode = 0, speed = 0, potMin = 5;

        Func<int> next = () =>
        {
            int b = input.ReadByte();
            if (b >= 0) { record.WriteByte((byte)b); record.Flush(); }
            return b;
        };
        Action<byte> reply = b => { output.WriteByte(b); output.Flush(); };

        int c;
        while ((c = next()) >= 0)
        {
            if (c == 0)
            {
                int sub = next();
                if (sub == 2 || sub == 9) reply(version);
                else if (sub == 4) reply((byte)next());
                else if (sub == 0 || sub == 15 || sub == 22) next();
            }
            else if (c < 0x20)
            {
                var a = new int[Args[c]];
                for (int i = 0; i < a.Length; i++) a[i] = next();
                if (c == 0x0E) mode = (byte)a[0];
                else if (c == 0x02) speed = (byte)a[0];
                else if (c == 0x05) potMin = (byte)a[0];
                else if (c == 0x0F) { mode = (byte)a[0]; speed = (byte)a[1]; potMin = (byte)a[6]; }
                else if (c == 0x07) reply((byte)(0x80 | (Math.Max(0, speed - potMin) & 0x3F)));
                else if (c == 0x15) reply(0xC0);
            }
            else if ((mode & 0x04) != 0)
            {
                reply((byte)c);
            }
        }
        return 0;
    }
}
