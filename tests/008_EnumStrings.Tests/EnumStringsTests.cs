/*
 * Checks the two-way tables between the EnumTypes enums and their text forms. The *Strings
 * singletons map a value to its keyword and back, the *Labels singletons give display text, and
 * ProbeModeStrings combines a probe type and a machine mode into one ProbeMachineMode. Parameter
 * and feature enums are swept value by value, so a member without a keyword or label fails under
 * its own name.
 */
using System;
using EnumStrings;
using EnumTypes;
using Xunit;

namespace EnumStrings.Tests
{
    public class EnumStringsTests
    {
        [Fact]
        public void KeywordMapsGoBothWays()
        {
            // Keywords need not echo the enum name: VoidDetect is written VOID_DETECTION. Data
            // types use a space (LINEAR DENSITY) where parameters use underscores.
            Assert.Equal("VOID_DETECTION", ParameterStrings.Instance.String(ParameterTypeEnum.VoidDetect));
            Assert.Equal(ParameterTypeEnum.VoidDetect, ParameterStrings.Instance.Type("VOID_DETECTION"));
            Assert.Equal(ParameterTypeEnum.InitSampleHits, ParameterStrings.Instance.Type("INIT_SAMPLE_HITS"));
            Assert.Equal("LINEAR DENSITY", ParameterDataTypeStrings.Instance.String(ParameterDataType.LinearDensity));
            Assert.Equal(ParameterDataType.Toggle, ParameterDataTypeStrings.Instance.Type("TOGGLE"));
            Assert.Equal(FeatureTypeEnum.ScanFeat, FeatureTypeStrings.Instance.Type("SCAN"));
            Assert.Equal("ROUND_SLOT", FeatureTypeStrings.Instance.String(FeatureTypeEnum.RoundSlot));
            Assert.Equal(MachineModeEnum.Manual, MachineModeStrings.Instance.Type("MANUAL"));
            // Vision is written "Camera" while Analog is read from "ANALOG", so the sensor table
            // is not a plain upper-casing of the names.
            Assert.Equal("Camera", SensorTypeStrings.Instance.String(SensorTypeEnum.Vision));
            Assert.Equal(SensorTypeEnum.Analog, SensorTypeStrings.Instance.Type("ANALOG"));
        }

        [Fact]
        public void LabelsComeFromTheStringTable()
        {
            // Only non-empty text is checked, not the wording, so the result does not depend on
            // the table's contents.
            Assert.False(string.IsNullOrEmpty(FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Circle)));
            Assert.False(string.IsNullOrEmpty(ParameterLabels.Instance.Get(ParameterTypeEnum.Hits)));
            Assert.False(string.IsNullOrEmpty(MachineModeLabels.Instance.Get(MachineModeEnum.DCC)));
        }

        [Fact]
        public void OptionAndStrategyLabelsKeepTheirOwnMaps()
        {
            var options = ParameterToggleOptionsLabels.Instance;
            var strategies = StrategyNameLabels.Instance;
            // A toggle option such as "0.8" is expected to come back unchanged.
            Assert.Equal("0.8", options.Get("0.8"));
            Assert.False(string.IsNullOrEmpty(strategies.Get("TTP_BOX")));
        }

        [Fact]
        public void EveryParameterHasAKeywordAndALabel()
        {
            foreach (ParameterTypeEnum type in Enum.GetValues(typeof(ParameterTypeEnum)))
            {
                // The member name is the assertion message, so a failure names the value that
                // lacks a keyword.
                Assert.False(string.IsNullOrEmpty(ParameterStrings.Instance.String(type)), type.ToString());
                Assert.False(string.IsNullOrEmpty(ParameterLabels.Instance.Get(type)), type.ToString());
            }
            foreach (FeatureTypeEnum type in Enum.GetValues(typeof(FeatureTypeEnum)))
            {
                Assert.False(string.IsNullOrEmpty(FeatureTypeLabels.Instance.Get(type)), type.ToString());
            }
            Assert.Equal(ParameterTypeEnum.UseProbingPathLength, ParameterStrings.Instance.Type("USE_PROBING_PATH_LENGTH"));
        }

        [Fact]
        public void ProbeModeFollowsProbeTypeAndMachineMode()
        {
            // The machine mode matches in any case ("manual", "DCC"), and a null machine mode with
            // ANALOG still yields ScanDCC.
            Assert.Equal(ProbeMachineMode.TouchManual, ProbeModeStrings.Mode("TTP", "manual"));
            Assert.Equal(ProbeMachineMode.TouchDCC, ProbeModeStrings.Mode("TTP", "DCC"));
            Assert.Equal(ProbeMachineMode.ScanDCC, ProbeModeStrings.Mode("ANALOG", null));
            Assert.Equal(ProbeMachineMode.VisionManual, ProbeModeStrings.Mode("VISION", "MANUAL"));
            Assert.Equal(ProbeMachineMode.LaserDCC, ProbeModeStrings.Mode("LASER", "DCC"));
            // The probe type, unlike the machine mode, must be upper case: "ttp" is rejected with
            // ArgumentException.
            Assert.Throws<ArgumentException>(() => ProbeModeStrings.Mode("ttp", "DCC"));
        }
    }
}
