// Stand-in for TQSL's command line (tqsl.exe, LoTW's signing program), which BBlogger's File Manager
// (LoTW tab, Start UpLoad) runs as: tqsl.exe -d -a all -l "<station location>" -p "<password>" "<file>.adi" -x
// It reads the ADIF file and writes <file>.tq8 beside it: a line <STATION_LOCATION:n>location, then one
// line per QSO read with its CALL, BAND, MODE, QSO_DATE and TIME_ON; exit code 0. No signing, no upload.
// An empty station location or a file with no QSO: nothing is written, the reason goes to standard error,
// exit code 1. A Windows path (backslashes) is taken as this machine's path.
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

static class Tqsl
{
    static int Main(string[] args)
    {
        string station = "", adif = null;
        for (int i = 0; i < args.Length; i++)
        {
            if (args[i] == "-l") station = args[++i];
            else if (args[i] == "-a" || args[i] == "-p") i++;
            else if (!args[i].StartsWith("-")) adif = args[i].Replace('\\', Path.DirectorySeparatorChar);
        }
        if (adif == null) return Fail("no ADIF file given");
        if (station == "") return Fail("no station location given (-l)");
        string text = File.ReadAllText(adif);
        int eoh = text.IndexOf("<EOH>", StringComparison.OrdinalIgnoreCase);
        var tq8 = new StringBuilder(Field("STATION_LOCATION", station) + "\r\n");
        int qsos = 0;
        foreach (string rec in Regex.Split(text.Substring(eoh < 0 ? 0 : eoh + 5), "<EOR>", RegexOptions.IgnoreCase))
        {
            string call = Value(rec, "CALL");
            if (call == "") continue;
            foreach (string f in new[] { "CALL", "BAND", "MODE", "QSO_DATE", "TIME_ON" }) tq8.Append(Field(f, Value(rec, f)) + " ");
            tq8.Append("<EOR>\r\n");
            qsos++;
        }
        if (qsos == 0) return Fail("no QSO in " + adif);
        File.WriteAllText(Path.ChangeExtension(adif, ".tq8"), tq8.ToString());
        Console.WriteLine(qsos + " QSOs for station location " + station);
        return 0;
    }

    static string Field(string name, string value) => "<" + name + ":" + value.Length + ">" + value;

    // The value of an ADIF field <NAME:length[:type]>value in a record, "" where it is missing.
    static string Value(string rec, string name)
    {
        Match m = Regex.Match(rec, "<" + name + ":(\\d+)(:[^>]*)?>", RegexOptions.IgnoreCase);
        return m.Success ? rec.Substring(m.Index + m.Length, Math.Min(int.Parse(m.Groups[1].Value), rec.Length - m.Index - m.Length)) : "";
    }

    static int Fail(string why)
    {
        Console.Error.WriteLine("tqsl: " + why + "; no .tq8 written");
        return 1;
    }
}
