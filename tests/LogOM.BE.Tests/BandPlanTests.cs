/*
 * Tests BandPlan lookups on a two-range 20 m plan in which 14.070 MHz is both the end of one range
 * and the start of the next. It also checks that the default view columns find columns by id. Plan
 * builds a new plan on each call.
 */
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class BandPlanTests
    {
        static BandPlan Plan()
        {
            var plan = new BandPlan();
            plan.Add(new BandPlanRange { Band = "20m", Start = 14.000m, End = 14.070m, EmissionType = BandPlanEmissionTypeEnum.CW, ModulationType = BandPlanModulationTypeEnum.USB });
            plan.Add(new BandPlanRange { Band = "20m", Start = 14.070m, End = 14.350m, BandUpperLimit = true, EmissionType = BandPlanEmissionTypeEnum.PHONE, ModulationType = BandPlanModulationTypeEnum.USB });
            return plan;
        }

        [Fact]
        public void SharedBoundaryBelongsToTheUpperRange()
        {
            // 14.070 is the CW range's End and the phone range's Start, and the lookup puts it in
            // the upper range.
            Plan().GetBandFullInfo(14.070m, out string band, out _, out BandPlanEmissionTypeEnum emission);
            Assert.Equal("20m", band);
            Assert.Equal(BandPlanEmissionTypeEnum.Phone, emission);
            Assert.Equal(BandPlanEmissionTypeEnum.CW, Plan().GetEmissionType(14.020m));
        }

        [Fact]
        public void UpperLimitIsIncludedOnlyWhenFlagged()
        {
            // 14.350 is the End of the range flagged BandUpperLimit, so it still belongs to the
            // band; 14.3501 falls outside every range.
            Assert.Equal("20m", Plan().GetBand(14.350m));
            Assert.Equal(BandPlanEmissionTypeEnum.UNDEFINED, Plan().GetEmissionType(14.3501m));
        }
    }

    public class ViewConfigurationsTests
    {
        [Fact]
        public void DefaultColumnsNameQsoPropertiesAndLogColumns()
        {
            var columns = new ViewConfigurations().Init();
            // The id is given with spaces around it and still finds the call column, whose
            // ColumnId must name a QSO property.
            var call = columns.GetById(" call ");
            Assert.Equal("CALL", call.ADIFColumn);
            Assert.NotNull(typeof(QSO).GetProperty(call.ColumnId));
            Assert.Equal("Frequency", columns.GetById("Freq").ColumnName);
        }
    }
}
