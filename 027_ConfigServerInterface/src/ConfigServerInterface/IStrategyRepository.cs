/*
 * Contract for managing named strategy groups. It can read a group either as a StrategiesData
 * wrapper or as a bare StrategyData list, save or delete a group, and list all group names and the
 * read-only ones. It can also look up a default strategy name by feature type, sensor type and
 * machine mode.
 */
using System.Collections.Generic;
using ConfigServerBridge;
using EnumTypes;

namespace ConfigServerInterface
{
    public interface IStrategyRepository
    {
        void DeleteStrategyGroup(string i_GroupName);
        StrategiesData GetDefaultStrategies();
        List<StrategyData> GetFactoryDefaultStrategies();
        StrategiesData GetActiveStrategies();
        StrategiesData GetStrategies(string i_GroupName);
        IEnumerable<string> GetGroupNames();
        void SaveStrategies(StrategiesData i_StrategyDatas, string i_GroupName, bool overwriteFactoryDefaults = false);
        IEnumerable<string> GetReadOnlyGroupNames();
        string GetDefaultStrategyNameByFeatureType(FeatureTypeEnum type,
            SensorTypeEnum sensorType, MachineModeEnum machineType);

        // The following functions are just inserted for giving support to StrategyEditor, otherwise they are meant for internal use.
        bool IsValid();
        string GetDefaultGroupName();
        bool RestoredFromDefault();
        void RecreateDefaultStrategiesFile();

        /// <summary>
        /// These list variants return the StrategyData items directly instead of wrapping them in
        /// StrategiesData.
        /// </summary>
        List<StrategyData> GetDefaultStrategiesList();
        List<StrategyData> GetActiveStrategiesList();
        List<StrategyData> GetStrategiesList(string i_GroupName);
    }
}
