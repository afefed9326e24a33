/*
 * Implements IStrategyRepository with no storage behind it. Save, delete and recreate calls do
 * nothing. Every strategy query returns newly generated Custom and ColumnSlot strategies from
 * DummyStrategyGenerator, and every group name argument is ignored. Group name queries return
 * fixed lists. GetDefaultGroupName returns DefaultGroupName, which nothing in this class assigns,
 * so it stays null.
 */
using System.Collections.Generic;
using ConfigServerBridge;

namespace ConfigServerInterface
{
    public class DisplayRepository : IStrategyRepository
    {
        /// <summary>
        /// The setter is private and never called here, so the value is null.
        /// </summary>
        public string DefaultGroupName { get; private set; }

        public void DeleteStrategyGroup(string i_GroupName)
        {
        }

        /// <summary>
        /// Always reports that nothing was restored from the defaults.
        /// </summary>
        public bool RestoredFromDefault()
        {
            return false;
        }

        public void RecreateDefaultStrategiesFile()
        {
        }

        /// <summary>
        /// The factory default list is always empty.
        /// </summary>
        public List<StrategyData> GetFactoryDefaultStrategies()
        {
            return new List<StrategyData>();
        }

        /// <summary>
        /// Builds a new StrategiesData on each call, so callers may change the result without
        /// affecting later calls.
        /// </summary>
        public StrategiesData GetDefaultStrategies()
        {
            StrategiesData strategiesData = new StrategiesData();
            strategiesData._allStrategies.AddRange(
                ConfigServerBridge.DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Custom, false));
            strategiesData._allStrategies.AddRange(
                ConfigServerBridge.DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.ColumnSlot,
                    false));
            return strategiesData;
        }

        public StrategiesData GetActiveStrategies()
        {
            // Active strategies are the same generated set as the defaults.
            return GetDefaultStrategies();
        }

        public string GetDefaultStrategyNameByFeatureType(EnumTypes.FeatureTypeEnum type,
            EnumTypes.SensorTypeEnum sensorType, EnumTypes.MachineModeEnum machineType)
        {
            // The arguments are ignored and no name is ever found.
            return "";
        }

        public StrategiesData GetStrategies(string i_GroupName)
        {
            // The group name is ignored; the result matches GetDefaultStrategies.
            return GetDefaultStrategies();
        }

        public IEnumerable<string> GetGroupNames()
        {
            return new List<string> { "Group name 1", "Group name 2" };
        }

        public void SaveStrategies(StrategiesData i_StrategyDatas, string i_GroupName,
            bool overwriteFactoryDefaults = false)
        {
        }

        public IEnumerable<string> GetReadOnlyGroupNames()
        {
            return new List<string> { "Default.Group.Name" };
        }

        public bool IsValid()
        {
            return true;
        }

        public string GetDefaultGroupName()
        {
            return DefaultGroupName;
        }

        /// <summary>
        /// Same generated content as GetDefaultStrategies, returned as a plain list.
        /// </summary>
        public List<StrategyData> GetDefaultStrategiesList()
        {
            List<StrategyData> strategiesDataList = new List<StrategyData>();
            strategiesDataList.AddRange(
                ConfigServerBridge.DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Custom, false));
            strategiesDataList.AddRange(
                ConfigServerBridge.DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.ColumnSlot,
                    false));
            return strategiesDataList;
        }

        public List<StrategyData> GetActiveStrategiesList()
        {
            return GetDefaultStrategiesList();
        }

        public List<StrategyData> GetStrategiesList(string i_GroupName)
        {
            return GetDefaultStrategiesList();
        }
    }
}
