/*
 * Feeds ADIF text to ImportAdif and reads back its QSOs, and writes single QSOs and whole logs out
 * as ADIF. The sample holds two records in different styles. One has upper-case tags, MHz
 * frequencies and an upper-case band, and the other has lower-case tags and a four-digit time, so
 * the import has to accept tags in either case and normalise the values.
 */
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    public class AdifManagementTests
    {
        /// <summary>
        /// Free text comes before the header, fields are separated by spaces, and each tag's length
        /// counts the value's characters, e.g. &lt;FREQ:6&gt; for 14.074.
        /// </summary>
        private const string Adif =
            "Exported by another logger <ADIF_VER:5>3.1.0 <EOH>\n" +
            "<CALL:6>IK2ABC <QSO_DATE:8>20240315 <TIME_ON:6>143200 <BAND:3>20M <FREQ:6>14.074 <MODE:3>FT8 <RST_SENT:3>-10 <EOR>\n" +
            "<call:4>W1AW <qso_date:8>20240316 <time_on:4>0910 <band:3>40m <freq:5>7.030 <mode:2>CW <eor>\n";

        [Fact]
        public void ImportAdif_ReadsEveryRecordAndField()
        {
            Log log = new AdifManagement().ImportAdif(Adif, false, false, false);

            Assert.Equal(2, log.Count);
            QSO first = log.Cast<QSO>().Single(q => q.Call == "IK2ABC");
            Assert.Equal("20240315", first.QsoDate);
            Assert.Equal("143200", first.TimeOn);
            // The band arrives as 20M and is stored in lower case.
            Assert.Equal("20m", first.Band);
            // 14.074 MHz is stored in kHz as 14074, and 7.030 likewise becomes 7030.
            Assert.Equal("14074", first.Freq);
            Assert.Equal("FT8", first.Mode);
            Assert.Equal("-10", first.RstSent);
            QSO second = log.Cast<QSO>().Single(q => q.Call == "W1AW");
            Assert.Equal("7030", second.Freq);
        }

        [Fact]
        public void ImportAdif_GivesEachRecordItsOwnId()
        {
            // Eleven records whose four-character calls end in A through K ('A' + 0 to 'A' + 10),
            // each on its own line.
            string adif = "<EOH>\n" + string.Concat(Enumerable.Range(0, 11).Select(i => "<CALL:4>K1A" + (char)('A' + i) + " <QSO_DATE:8>20240315 <TIME_ON:4>1432 <EOR>\n"));

            Log log = new AdifManagement().ImportAdif(adif, false, false, false);

            // Eleven distinct ids over eleven records show that no two QSOs share one.
            Assert.Equal(11, log.Select(q => q.QsoId).Distinct().Count());
        }

        [Fact]
        public void WriteToAdif_WritesTaggedFieldsAndEndOfRecord()
        {
            var qso = new QSO { Call = "IK2ABC", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8" };

            string adif = new AdifManagement().WriteToADIF(qso, true, AdifManagement.AdifVersion.Version3x);

            Assert.Contains("<CALL:6>IK2ABC ", adif);
            Assert.Contains("<QSO_DATE:8>20240315 ", adif);
            // The stored kHz value 14074 goes out in MHz as 14.074, six characters long.
            Assert.Contains("<FREQ:6>14.074 ", adif);
            Assert.Contains("<MODE:3>FT8 ", adif);
            Assert.EndsWith("<EOR>", adif.TrimEnd());
        }

        [Fact]
        public void ExportedFile_ImportsBackEveryQsoWithItsExtensionFlags()
        {
            var log = new Log();
            log.Add(new QSO { Call = "IK2ABC", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8" });
            // A /P call logged as QRP on 2m: its flag has to come back from the file, while the
            // other QSO stays non-QRP.
            log.Add(new QSO { Call = "DL1XYZ/P", QsoDate = "20240401", TimeOn = "080000", Band = "2m", Freq = "144300", Mode = "SSB", Qrp = true });
            string fileName = Path.GetTempFileName();
            var adifManagement = new AdifManagement();

            adifManagement.WriteToADIF(log, fileName, false, AdifManagement.AdifVersion.Version3x);
            QSO[] back = adifManagement.ImportAdif(File.ReadAllText(fileName), false, false, false).Cast<QSO>().OrderBy(q => q.Call).ToArray();
            File.Delete(fileName);

            Assert.Equal(new[] { "DL1XYZ/P", "IK2ABC" }, back.Select(q => q.Call));
            // 144300 kHz survives the conversion to MHz and back unchanged.
            Assert.Equal("144300", back[0].Freq);
            Assert.True(back[0].Qrp);
            Assert.False(back[1].Qrp);
        }

        [Fact]
        public void ImportAdif_GivesAnEmptyLogWhenTheTextHoldsTheHeaderMarker()
        {
            // With the header marker constant in front of otherwise valid text, the import yields
            // no QSOs at all.
            Log log = new AdifManagement().ImportAdif(LogOM.Common.Constants.ADIF_HEADER_MARKER + Adif, false, false, false);

            Assert.Empty(log);
        }
    }
}
