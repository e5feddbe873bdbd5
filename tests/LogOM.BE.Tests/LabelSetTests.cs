/*
 * Checks that a QSO with no QslVia and QslSentVia "S" still gets a label, routed Direct, and
 * yields one QSO data entry.
 */
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class LabelSetTests
    {
        [Fact]
        public void QsoWithoutQslViaStillGetsItsLabel()
        {
            var log = new Log();
            log.Add(new QSO { Call = "IK1ABC", Band = "20m", Mode = "SSB", QslVia = null, QslSentVia = "S" });
            var labels = new LabelSet();
            labels.FillLabelList(log);
            Assert.Equal(QslRoute.Direct, labels.GetOperatorByCallsign("IK1ABC").Routing);
            Assert.Single(labels.TheQSODataList);
        }
    }
}
