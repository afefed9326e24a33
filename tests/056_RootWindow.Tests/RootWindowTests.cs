/*
 * Tests the models behind the parameter and rule editors without their windows. It covers the
 * factory that picks a display type from a parameter's data type, loading the factory default
 * strategies and saving an edited copy, inch and millimetre conversion of reference-comparison
 * rule data, sensor ordering in the sensor mapping, default options read from the arguments, the
 * strategies offered for a sensor, feature and mode, and the mapping file path. Several tests
 * assign static ArgumentListInfo values or the thread culture, and these stay set afterwards.
 */
using System;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using ConfigServerBridge.OptimizeSensorWindow;
using ConfigServerInterface;
using Core;
using EnumTypes;
using Models;
using RootWindow.Models;
using Xunit;

namespace RootWindow.Tests
{
    public class RootWindowTests
    {
        /// <summary>
        /// Every parameter built here is Hits with value "5", so only the data type and the
        /// conversion flag vary between calls.
        /// </summary>
        private static ParameterData Parameter(ParameterDataType dataType, bool conversion)
        {
            return new ParameterData(ParameterTypeEnum.Hits, "5", dataType, conversion, true);
        }

        [Fact]
        public void DisplayParameterFollowsTheDataType()
        {
            Assert.IsType<IntParameter>(DisplayParameterFactory.Create(Parameter(ParameterDataType.Int, false)));
            Assert.IsType<DoubleParameter>(DisplayParameterFactory.Create(Parameter(ParameterDataType.Double, true)));
            // Double chooses its class by the conversion flag: true gives DoubleParameter and
            // false gives DoubleParameterNoConversion.
            Assert.IsType<DoubleParameterNoConversion>(DisplayParameterFactory.Create(Parameter(ParameterDataType.Double, false)));
            Assert.IsType<LinearDensityParameter>(DisplayParameterFactory.Create(Parameter(ParameterDataType.LinearDensity, true)));
            Assert.IsType<BoolParameter>(DisplayParameterFactory.Create(Parameter(ParameterDataType.Bool, false)));
            Assert.IsType<ToggleParameter>(DisplayParameterFactory.Create(new ParameterData(ParameterTypeEnum.Override, "Auto", ParameterDataType.Toggle, false, true)));
            Assert.Null(DisplayParameterFactory.Create(Parameter(ParameterDataType.Unknown, false)));
            Assert.IsType<StringParameter>(DisplayParameterFactory.Create(Parameter(ParameterDataType.String, false)));

            var hits = (IntParameter)DisplayParameterFactory.Create(Parameter(ParameterDataType.Int, false));
            Assert.Equal(ParameterLabels(), hits.Label);
        }

        [Fact]
        public void FactoryDefaultStrategiesShowTheirParametersAndAnEditedValueIsSaved()
        {
            // The editor's data folder (DataPath:) and settings (Version:); the factory defaults come from ConfigServerInterface.
            string dir = Path.Combine(Path.GetTempPath(), "RootWindowTests-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            // The settings environment variable and both ArgumentListInfo values point the
            // repository's data and settings at the temp folder, which finally deletes.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(dir, "settings"));
            ArgumentListInfo.PathXmlData = "DataPath:" + dir;
            ArgumentListInfo.Version = "Version:test";
            try
            {
                var repo = new StrategyRepositoryXml();
                var data = repo.GetStrategies("Factory Defaults");
                // As MainViewModel.CreateDisplayParameters shows a strategy: each parameter not hidden gets a display.
                Assert.Equal(new[] { "DCC/ANALOG", "DCC/TTP", "MANUAL/ANALOG", "MANUAL/TTP" },
                    data._allStrategies.Select(s => s.MachineMode + "/" + s.SensorType).Distinct().OrderBy(k => k));
                // Every visible parameter of every factory strategy must map to a display, so a
                // null from the factory, as for Unknown, would fail here.
                Assert.All(data._allStrategies.SelectMany(s => s.Parameters).Where(p => !p.IsHidden),
                    p => Assert.NotNull(DisplayParameterFactory.Create(p)));

                var strategy = data._allStrategies.First(s => s.Parameters.Any(p => p.Type == ParameterTypeEnum.Direction));
                var direction = (StringParameter)DisplayParameterFactory.Create(strategy.Parameters.First(p => p.Type == ParameterTypeEnum.Direction));
                Assert.Equal("CCW", direction.Value);
                direction.Value = "CW";
                // Setting Value on the display writes through to the strategy's own parameter and
                // marks the strategy as modified.
                Assert.True(strategy.IsModified);

                repo.SaveStrategies(data, "Mine");
                // The saved set "Mine" keeps the strategy order, so the same index finds the
                // edited strategy in the list read back.
                var reread = repo.GetStrategiesList("Mine")[data._allStrategies.IndexOf(strategy)];
                Assert.Equal("CW", reread.Parameters.First(p => p.Type == ParameterTypeEnum.Direction).Value);
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        /// <summary>
        /// Returns the label registered for Hits, which is the type every Parameter(...) call
        /// builds.
        /// </summary>
        private static string ParameterLabels()
        {
            return EnumStrings.ParameterLabels.Instance.Get(ParameterTypeEnum.Hits);
        }

        [Fact]
        public void RuleDataLoadsInInchesAndSavesInMillimetres()
        {
            // Invariant culture fixes the decimal point, so strings such as "50.8" and "25.4"
            // parse and format the same way on any machine.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            var record = new RuleDataRecord();
            record.Add(new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.MaxDiameterValue, ParameterRuleConversionType.MMtoInches, "50.8"));
            record.Add(new RuleDataItem(ParameterDataType.Int, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None, "8"));
            var set = new ReferenceComparisonRuleDataSet();
            set.Add(record);
            var parameter = new ParameterData(ParameterTypeEnum.Hits, "8", ParameterDataType.Int, false, true, true, true, set);

            var display = new DisplayRuleData { Units = EnumStrings.UnitsType.INCH };
            // Loading in inch units converts the stored millimetre value: 50.8 / 25.4 = 2, shown
            // as "2". The record's two items become the headers in record order.
            display.LoadData(set);
            Assert.Equal(new[] { CommonResources.Properties.Resources.MaxDiameter, CommonResources.Properties.Resources.NumberOfHits }, display.Headers);
            Assert.Equal("2", display.RuleItems.Single().ReferenceParameter);

            display.AddNewItem();
            // The new row's reference of 1 inch is saved as 1 × 25.4 = "25.4" mm, and its item
            // keeps the MMtoInches type of the first record. The target of 12 hits is saved
            // unconverted.
            display.RuleItems[1].ReferenceParameter = "1";
            display.RuleItems[1].TargetParameter = "12";
            display.SaveData(parameter);

            Assert.Equal(2, parameter.RuleDataSet.DataRecords.Count);
            Assert.Equal("50.8", parameter.RuleDataSet.DataRecords[0].At(0).ParameterValue);
            Assert.Equal("25.4", parameter.RuleDataSet.DataRecords[1].At(0).ParameterValue);
            Assert.Equal("12", parameter.RuleDataSet.DataRecords[1].At(1).ParameterValue);
            Assert.Equal(ParameterRuleConversionType.MMtoInches, parameter.RuleDataSet.DataRecords[1].At(0).ConversionType);
        }

        [Fact]
        public void RuleDataSavedTwiceInInchesKeepsItsValues()
        {
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            var record = new RuleDataRecord();
            record.Add(new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.MaxDiameterValue, ParameterRuleConversionType.MMtoInches, "50.8"));
            record.Add(new RuleDataItem(ParameterDataType.Int, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None, "8"));
            var set = new ReferenceComparisonRuleDataSet();
            set.Add(record);
            var parameter = new ParameterData(ParameterTypeEnum.Hits, "8", ParameterDataType.Int, false, true, true, true, set);

            var display = new DisplayRuleData { Units = EnumStrings.UnitsType.INCH };
            display.LoadData(set);
            display.SaveData(parameter);
            // A second save must not convert again: the stored value stays 50.8 and the display
            // still shows 2.
            display.SaveData(parameter);

            Assert.Equal("2", display.RuleItems.Single().ReferenceParameter);
            Assert.Equal("50.8", parameter.RuleDataSet.DataRecords.Single().At(0).ParameterValue);
        }

        [Fact]
        public void SensorsAreOrderedWhenAnOrderedSensorHasNoFeatures()
        {
            var mapping = new SensorMapping { Sensors = new ObservableCollection<MeasurementSensor>(), FeatureMapping = new ObservableCollection<MeasurementSensorInfo>() };
            var features = new ObservableCollection<Feature>
            {
                new Feature { Name = "CIR1", Sensor = new MeasurementSensorInfo("T1A0B0") },
                new Feature { Name = "CIR2", Sensor = new MeasurementSensorInfo("T2A0B0") },
            };
            var ordered = new ObservableCollection<MeasurementSensor> { new MeasurementSensor("T0A0B0"), new MeasurementSensor("T2A0B0"), new MeasurementSensor("T1A0B0") };

            // T0A0B0 comes first in the ordered list, but no feature uses it. The result keeps
            // only the sensors that features use, in the given order, so T2A0B0 comes before
            // T1A0B0, unlike the feature order.
            mapping.MapSensorsToFeatures(features, ordered);

            Assert.Equal(new[] { "T2A0B0", "T1A0B0" }, mapping.Sensors.Select(s => s.Name));
        }

        [Fact]
        public void DefaultOptionsFollowTheArguments()
        {
            // The option lists themselves (EnumOptions) notify through Cannoli's mediator, which needs WPF at run time.
            ArgumentListInfo.Vision = "Vision:false";
            ArgumentListInfo.SensorType = "SensorType:Analog";
            // Argument values keep their "Name:" prefix, and "Mode:1" is expected to give Manual.
            ArgumentListInfo.Mode = "Mode:1";
            Assert.Equal(SensorTypeEnum.Analog, OptionsListCreator.GetDefaultSensorStatus());
            Assert.Equal(MachineModeEnum.Manual, OptionsListCreator.GetDefaultModeStatus());
            // A mode that cannot be read falls back to DCC.
            ArgumentListInfo.Mode = "Mode:x";
            Assert.Equal(MachineModeEnum.DCC, OptionsListCreator.GetDefaultModeStatus());
        }

        [Fact]
        public void StrategiesOfferedForASensor()
        {
            // For TTP on a sphere, DCC offers two strategies in this order and MANUAL offers only
            // TTP_STRATEGY. Laser on a circle offers only UNMANAGED, while analog on a circle
            // offers none and has no initial default.
            var sphere = StrategyCreator.CreateAvailableConsistentStrategiesListForSensor(SensorTypeEnum.TTP, FeatureTypeEnum.Sphere, ModeTypeEnum.DCC);
            Assert.Equal(new[] { "TTP_STRATEGY", "SELF_CENTERING_POINT" }, sphere.Select(s => s.ProbingPathName));
            Assert.Equal("TTP_STRATEGY", StrategyCreator.CreateAvailableConsistentStrategiesListForSensor(SensorTypeEnum.TTP, FeatureTypeEnum.Sphere, ModeTypeEnum.MANUAL).Single().ProbingPathName);
            Assert.Equal("UNMANAGED", StrategyCreator.CreateAvailableConsistentStrategiesListForSensor(SensorTypeEnum.Laser, FeatureTypeEnum.Circle, ModeTypeEnum.DCC).Single().ProbingPathName);
            Assert.Empty(StrategyCreator.CreateAvailableConsistentStrategiesListForSensor(SensorTypeEnum.Analog, FeatureTypeEnum.Circle, ModeTypeEnum.DCC));
            Assert.Null(StrategyCreator.CreateInitialStrategyDefaultForSensorType(SensorTypeEnum.Analog));
        }

        [Fact]
        public void TheMappingFileLiesBesideThePartProgram()
        {
            // SetFileFullPath stores the path statically, and GetFileFullPath replaces only the
            // last extension, so a.b.prg becomes a.b.mapXML beside it.
            SensorMapping.SetFileFullPath("/parts/a.b.prg");
            Assert.Equal("/parts/a.b.mapXML", SensorMapping.GetFileFullPath());
        }
    }
}
