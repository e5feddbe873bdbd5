/*
 * Prints small logs with PrintManagement.PrintLogbook into a temporary PDF and reads it back with
 * PdfPig as the words on each page. One test checks the page layout, a header page followed by
 * thirty QSO rows a page, and the other checks that filtering by station callsign leaves out QSOs
 * of other stations.
 */
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.BL;
using UglyToad.PdfPig;
using Xunit;

namespace LogOMBLTests
{
    public class PrintManagementTests
    {
        /// <summary>
        /// Builds count QSOs at the same date, time, frequency and mode, with calls IK2AA, IK2AB
        /// and so on; i % 26 starts the letters again after IK2AZ.
        /// </summary>
        private static Log LogOf(int count, string stationCallsign)
        {
            var log = new Log();
            for (int i = 0; i < count; i++)
                log.Add(new QSO { Call = "IK2A" + (char)('A' + i % 26), StationCallsign = stationCallsign, QsoDate = "20240315", TimeOn = "143200", Freq = "14074", Mode = "FT8" });
            return log;
        }

        // The words that PrintLogbook placed on each page of the file, as a PDF reader finds them.
        private static string[][] Print(Log log, bool printHeader, int exportFiltered, string opCall)
        {
            string fileName = Path.GetTempFileName();
            // The temporary file is overwritten by the PDF; the pages are read before the file is
            // deleted.
            new PrintManagement().PrintLogbook(log, fileName, printHeader, null, opCall, exportFiltered, 1, 1);
            using (var pdf = PdfDocument.Open(fileName))
            {
                var pages = pdf.GetPages().Select(p => p.GetWords().Select(w => w.Text).ToArray()).ToArray();
                File.Delete(fileName);
                return pages;
            }
        }

        [Fact]
        public void PrintLogbook_WritesAPdfWithAHeaderPageAndThirtyRowsAPage()
        {
            var pages = Print(LogOf(31, "I2XYZ"), true, 0, "I2XYZ");

            // 31 rows give a header page, a full page of 30 and a last page holding only the 31st
            // QSO, whose call is IK2AE because 30 % 26 is 4.
            Assert.Equal(3, pages.Length);
            Assert.Contains("I2XYZ", pages[0]);
            Assert.Equal(30, pages[1].Count(w => w.StartsWith("IK2A")));
            Assert.Equal(new[] { "IK2AE" }, pages[2].Where(w => w.StartsWith("IK2A")));
            Assert.Contains("31", pages[2]);
        }

        [Fact]
        public void PrintLogbook_LeavesOutQsosOfOtherStationsWhenFiltered()
        {
            var log = LogOf(2, "I2XYZ");
            log.Add(new QSO { Call = "W1AW", StationCallsign = "K1ABC", QsoDate = "20240315", TimeOn = "143200", Freq = "7030", Mode = "CW" });

            // Filter value 3 with operator callsign I2XYZ is expected to keep only QSOs whose
            // StationCallsign is I2XYZ, so the K1ABC contact to W1AW must not appear.
            var pages = Print(log, false, 3, "I2XYZ");

            Assert.Single(pages);
            Assert.DoesNotContain("W1AW", pages[0]);
            Assert.Equal(new[] { "IK2AA", "IK2AB" }, pages[0].Where(w => w.StartsWith("IK2A")));
        }
    }
}
