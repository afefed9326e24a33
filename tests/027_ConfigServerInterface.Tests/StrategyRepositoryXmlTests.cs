/*
 * Runs the XML strategy repository in a temp folder per test: the constructor sets the settings
 * folder, data path and version through an environment variable and static arguments, and Dispose
 * deletes the folder. The tests cover recreating factory defaults, saving, rereading and deleting
 * groups, the default group and path kept in the settings, the default-strategy map,
 * avoidance-move parameters and toggle option order.
 */
using System;
using System.IO;
using System.Linq;
using ConfigServerBridge;
using ConfigServerInterface;
using Core;
using EnumTypes;
using Xunit;

namespace ConfigServerInterface.Tests
{
    /// <summary>The XML repository in a folder of its own (DataPath:), its settings by version (Version:).</summary>
    public class StrategyRepositoryXmlTests : IDisposable
    {
        private readonly string _dir;

        public StrategyRepositoryXmlTests()
        {
            // The trailing separator lets _dir + "Factory Defaults.MSExml" name the file and makes
            // _dir equal to the path read back from the settings.
            _dir = Path.Combine(Path.GetTempPath(), "StrategyRepositoryXmlTests-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(_dir);
            // PCDMIS_SETTINGS_DIR names a settings folder inside _dir, so settings written by the
            // tests are removed with it.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(_dir, "settings"));
            // Both arguments are static, so each test's constructor overwrites them with its own
            // folder.
            ArgumentListInfo.PathXmlData = "DataPath:" + _dir;
            ArgumentListInfo.Version = "Version:test";
        }

        public void Dispose()
        {
            // Recursive, so group files and the settings folder go too.
            Directory.Delete(_dir, true);
        }

        [Fact]
        public void RecreatesTheFactoryDefaultsFileInTheFolder()
        {
            var repo = new StrategyRepositoryXml();
            Assert.True(repo.IsConnectedToServer());
            // Writes the hard-coded defaults to Factory Defaults.MSExml; reading back gives the
            // current schema and the same number of strategies.
            repo.RecreateDefaultStrategiesFile();

            Assert.True(File.Exists(_dir + "Factory Defaults.MSExml"));
            Assert.Contains("Factory Defaults", repo.GetGroupNames());
            var read = repo.readStrategies("Factory Defaults");
            Assert.Equal(StrategiesData.currentSchema, read._schemaNumber);
            Assert.Equal(repo.GetHardCodedDefaultStrategies().Count, read._allStrategies.Count);
            Assert.Contains(read._allStrategies, s => s.FeatureType == FeatureTypeEnum.VectorPoint);
        }

        [Fact]
        public void GroupsAreSavedRereadAndDeleted()
        {
            var repo = new StrategyRepositoryXml();
            var data = repo.GetStrategies("Factory Defaults");
            // True because the group was just taken from the defaults; once "Mine" is read back it
            // turns false.
            Assert.True(repo.RestoredFromDefault());
            data._allStrategies[0].UserName = "mine";

            repo.SaveStrategies(data, "Mine");
            // Sorted, because the order GetGroupNames returns is not part of the check.
            Assert.Equal(new[] { "Factory Defaults", "Mine" }, repo.GetGroupNames().OrderBy(n => n));
            var reread = repo.GetStrategiesList("Mine");
            Assert.False(repo.RestoredFromDefault());
            Assert.Equal("mine", reread[0].UserName);
            Assert.Equal(data._allStrategies.Count, reread.Count);

            repo.DeleteStrategyGroup("Mine");
            Assert.DoesNotContain("Mine", repo.GetGroupNames());
        }

        [Fact]
        public void DefaultGroupAndXmlPathAreKeptInTheSettings()
        {
            new StrategyRepositoryXml();
            Assert.Equal(_dir, new PathXMLFileNameRegistry().ReadWritePathXMLFileName());

            new DefaultGroupNameRegistry().WriteDefaultGroupName("Mine");
            Assert.Equal("Mine", new DefaultGroupNameRegistry().ReadDefaultGroupName());
        }

        [Fact]
        public void DefaultStrategyPerFeatureFollowsTheDefaultFlag()
        {
            var repo = new StrategyRepositoryXml();
            var strategies = repo.GetHardCodedDefaultStrategies();
            // The last circle is marked default, so the map must name it rather than any other
            // circle.
            var circle = strategies.Last(s => s.FeatureType == FeatureTypeEnum.Circle);
            circle.IsDefault = true;

            DefaultStrategiesDataMap.PopulateMap(strategies);
            Assert.Equal(circle.ProbingPathName, DefaultStrategiesDataMap.GetNameFromFeatureType(FeatureTypeEnum.Circle));
            // A feature type with no default strategy maps to an empty string, not null.
            Assert.Equal(string.Empty, DefaultStrategiesDataMap.GetNameFromFeatureType(FeatureTypeEnum.Torus));
        }

        [Fact]
        public void AnAlongFeatureEntryAfterTheAvoidanceMoveIsNotAddedTwice()
        {
            // An avoidance type, its move distance, and an along-feature entry already present
            // after them.
            var strategy = new StrategyData { Parameters = new System.Collections.Generic.List<ParameterData>
            {
                new ParameterData(ParameterTypeEnum.AvoidanceType, "BOTH", ParameterDataType.String, false, false),
                new ParameterData(ParameterTypeEnum.AvoidanceMove, "5", ParameterDataType.Double, true, false),
                new ParameterData(ParameterTypeEnum.AlongFeature, "ALONG FEATURE VECTOR", ParameterDataType.String, false, false),
            } };

            strategy.DealWithAvoidanceMoveParameters();
            // Exactly one AlongFeature entry remains after the call.
            Assert.Single(strategy.Parameters, p => p.Type == ParameterTypeEnum.AlongFeature);
        }

        [Fact]
        public void ToggleOptionsComeInDisplayOrder()
        {
            Assert.Equal(new[] { "Auto", "Global", "Custom" }, ToggleOptionsMap.Get(ParameterTypeEnum.Override));
            // "ACTUAL" sits at index 1 of the ALIGNMENT options; lowercase "actual" gives -1, so
            // the lookup is case-sensitive.
            Assert.Equal(1, ToggleOptionsMap.GetIndex(ParameterTypeEnum.ALIGNMENT, "ACTUAL"));
            Assert.Equal(-1, ToggleOptionsMap.GetIndex(ParameterTypeEnum.ALIGNMENT, "actual"));
        }
    }
}
