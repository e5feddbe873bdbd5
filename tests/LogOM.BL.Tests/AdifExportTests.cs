/*
 * Round-trips a two-QSO log through an ADIF 3 file, checking the file's header and the flags that
 * come back on import, then exports a SOTA activator CSV for a QSO with no frequency. The class
 * shares the LogOM.BL storage collection, so xUnit runs it one test at a time alongside the other
 * classes that change the static Storage settings.
 */
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    [Collection("LogOM.BL storage")]
    public class AdifExportTests
    {
        [Fact]
        public void ExportedFile_HasOneHeaderAndImportsBackWithPortableFlag()
        {
            var log = new Log();
            log.Add(new QSO { Call = "IK2ABC/P", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "14074", Mode = "FT8", Portable = true });
            log.Add(new QSO { Call = "W1AW", QsoDate = "20240316", TimeOn = "091000", Band = "40m", Freq = "7030", Mode = "CW" });
            string fileName = Path.GetTempFileName();
            var adifManagement = new AdifManagement();

            adifManagement.WriteToADIF(log, fileName, false, AdifManagement.AdifVersion.Version3x);
            string adif = File.ReadAllText(fileName);
            File.Delete(fileName);

            Assert.StartsWith("ADIF EXPORTED BY ", adif);
            // The file holds one end-of-header marker only, and the text before it must carry the
            // version tag and no CALL field.
            Assert.Single(Regex.Matches(adif, "<EOH>"));
            string header = adif.Substring(0, adif.IndexOf("<EOH>"));
            Assert.Contains("<ADIF_VER:", header);
            Assert.DoesNotContain("<CALL:", header);
            QSO[] back = adifManagement.ImportAdif(adif, false, false, false).Cast<QSO>().OrderBy(q => q.Call).ToArray();
            Assert.Equal(new[] { "IK2ABC/P", "W1AW" }, back.Select(q => q.Call));
            // Ordered by call, index 0 is the /P QSO, whose Portable flag survives the round trip.
            Assert.True(back[0].Portable);
            // Another logger's record has no flags of its own: the call's suffix sets them.
            QSO other = adifManagement.ImportAdif("<CALL:8>DL1XYZ/P <QSO_DATE:8>20240401 <EOR>", false, false, false).Cast<QSO>().Single();
            Assert.True(other.Portable);
            Assert.False(other.Mobile);
        }

        [Fact]
        public void SotaCsv_ShowsTheBandEdgeForAQsoWithNoFrequency()
        {
            var bandPlan = LogOM.Storage.Storage.TheBandPlan;
            // A one-range plan sets the 20m lower edge at 14000 kHz, and the saved plan is put
            // back in finally.
            LogOM.Storage.Storage.TheBandPlan = new BandPlan { new BandPlanRange { Band = "20m", Start = 14000, End = 14350 } };
            var log = new Log();
            log.Add(new QSO { Call = "IK2ABC", StationCallsign = "I2XYZ", MySotaRef = "I/LO-001", QsoDate = "20240315", TimeOn = "143200", Band = "20m", Freq = "0", Mode = "CW" });
            string fileName = Path.GetTempFileName();
            try
            {
                new CsvManagement().ExportSotaActivator(log, fileName);

                // Freq "0" counts as no frequency, so the 20m edge of 14000 kHz is written in MHz
                // as 14. The date is reordered day/month/year and the time is cut to HHmm.
                Assert.Equal("V2,I2XYZ,I/LO-001,15/03/2024,1432,14,CW,IK2ABC", File.ReadAllText(fileName).Trim());
            }
            finally
            {
                LogOM.Storage.Storage.TheBandPlan = bandPlan;
                File.Delete(fileName);
            }
        }
    }
}
