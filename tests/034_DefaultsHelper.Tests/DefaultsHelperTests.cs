/*
 * Checks which feature and parameter types DefaultsHelper offers for a list of strategy records, a
 * probe mode and a machine mode. Manual touch gives Simple and Touch, touch DCC gives ZAxis from
 * the mock records, and Clearance and Remeasure give the same twelve types even when the records
 * are null. A Laser record is offered in DCC mode but not in Config mode, and null records with
 * touch DCC give an empty result.
 */
using System.Collections.Generic;
using System.Linq;
using ConfigServerInterface;
using DefaultsHelper;
using EnumTypes;
using Xunit;

namespace DefaultsHelper.Tests
{
    public class DefaultsHelperTests
    {
        [Fact]
        public void CommandTypesFollowTheProbeMode()
        {
            var strategies = MockCommandGenerator.GetCommands();

            var manual = new DefaultsUtils.DefaultsHelper(strategies, ProbeMachineMode.TouchManual, MachineModeEnum.Manual);
            // OrderBy makes the comparison independent of the order GetCommandTypes returns.
            Assert.Equal(new List<FeatureTypeEnum> { FeatureTypeEnum.Simple, FeatureTypeEnum.Touch }, manual.GetCommandTypes().OrderBy(t => t).ToList());

            var dcc = new DefaultsUtils.DefaultsHelper(strategies, ProbeMachineMode.TouchDCC, MachineModeEnum.DCC);
            Assert.Equal(FeatureTypeEnum.ZAxis, Assert.Single(dcc.GetCommandTypes()));

            var clearance = new DefaultsUtils.DefaultsHelper(strategies, ProbeMachineMode.Clearance, MachineModeEnum.DCC);
            Assert.Equal(12, clearance.GetCommandTypes().Count());
            Assert.Contains(FeatureTypeEnum.SensorSearch, clearance.GetCommandTypes());
            // The Remeasure helper gets null records, so this equality shows the Clearance list
            // does not come from the mock records.
            Assert.Equal(clearance.GetCommandTypes(), new DefaultsUtils.DefaultsHelper(null, ProbeMachineMode.Remeasure, MachineModeEnum.DCC).GetCommandTypes());
        }

        [Fact]
        public void LaserIsNotOfferedInConfigMode()
        {
            var strategies = MockCommandGenerator.GetCommands();
            // The Laser record is added on top of the mock records, so only the machine mode
            // differs between the next two helpers.
            strategies.Add(new StrategyData { FeatureType = FeatureTypeEnum.Laser, SensorType = "TTP", MachineMode = "DCC" });

            Assert.Contains(FeatureTypeEnum.Laser, new DefaultsUtils.DefaultsHelper(strategies, ProbeMachineMode.TouchDCC, MachineModeEnum.DCC).GetCommandTypes());
            Assert.DoesNotContain(FeatureTypeEnum.Laser, new DefaultsUtils.DefaultsHelper(strategies, ProbeMachineMode.TouchDCC, MachineModeEnum.Config).GetCommandTypes());
            Assert.Empty(new DefaultsUtils.DefaultsHelper(null, ProbeMachineMode.TouchDCC, MachineModeEnum.DCC).GetCommandTypes());
        }

        [Fact]
        public void ParameterTypesOfAFeatureType()
        {
            var helper = new DefaultsUtils.DefaultsHelper(MockCommandGenerator.GetCommands(), ProbeMachineMode.TouchDCC, MachineModeEnum.DCC);
            // The list is compared in order, so GetParameterTypes must return these four in this
            // sequence for Simple; Circle gives an empty list with these records.
            Assert.Equal(new List<ParameterTypeEnum> { ParameterTypeEnum.BLINDSPEED, ParameterTypeEnum.MaxConsecutiveCalculatorErrors, ParameterTypeEnum.OVERTHROWDISTANCE, ParameterTypeEnum.PadWidth },
                helper.GetParameterTypes(FeatureTypeEnum.Simple));
            Assert.Empty(helper.GetParameterTypes(FeatureTypeEnum.Circle));
        }
    }
}
