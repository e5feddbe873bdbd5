using System.IO;
using System.Text.RegularExpressions;
using LogOM.BE;
using LogOM.BL;
using Xunit;

namespace LogOMBLTests
{
    public class PrintManagementTests
    {
        private static Log LogOf(int count, string stationCallsign)
        {
            var log = new Log();
            for (int i = 0; i < count; i++)
                log.Add(new QSO { Call = "IK2A" + (char)('A' + i % 26), StationCallsign = stationCallsign, QsoDate = "20240315", TimeOn = "143200", Freq = "14074", Mode = "FT8" });
            return log;
        }

        private static string Print(Log log, bool printHeader, int exportFiltered, string opCall)
        {
            string fileName = Path.GetTempFileName();
            new PrintManagement().PrintLogbook(log, fileName, printHeader, null, opCall, exportFiltered, 1, 1);
            string pdf = File.ReadAllText(fileName);
            File.Delete(fileName);
            return pdf;
        }

        [Fact]
        public void PrintLogbook_WritesAPdfWithAHeaderPageAndThirtyRowsAPage()
        {
            string pdf = Print(LogOf(31, "I2XYZ"), true, 0, "I2XYZ");

            Assert.StartsWith("%PDF-1.4", pdf);
            Assert.Contains("/Count 3 ", pdf);
            Assert.Contains("(IK2AA) Tj", pdf);
            Assert.Contains("(31) Tj", pdf);
        }

        [Fact]
        public void PrintLogbook_LeavesOutQsosOfOtherStationsWhenFiltered()
        {
            var log = LogOf(2, "I2XYZ");
            log.Add(new QSO { Call = "W1AW", StationCallsign = "K1ABC", QsoDate = "20240315", TimeOn = "143200", Freq = "7030", Mode = "CW" });

            string pdf = Print(log, false, 3, "I2XYZ");

            Assert.Contains("/Count 1 ", pdf);
            Assert.DoesNotContain("(W1AW) Tj", pdf);
            Assert.Equal(2, Regex.Matches(pdf, @"\(IK2A[AB]\) Tj").Count);
        }
    }
}
