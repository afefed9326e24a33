/*
 * Implements IStrategyRepository with fixed results and no storage access. Lookups return new
 * empty lists or new StrategiesData objects, flags report false, and save, delete and recreate
 * requests do nothing. ToggleOptionsMap uses this class instead of StrategyRepositoryXml when
 * startFromXML is false.
 */
using System.Collections.Generic;
using System.Linq;
using ConfigServerBridge;

namespace ConfigServerInterface
{
    public class StrategyRepository : IStrategyRepository
    {
        private void CheckConnectionToServer()
        {
        }

        private void CheckVersion()
        {
        }


        public bool RestoredFromDefault()
        {
            return false;
        }

        public void RecreateDefaultStrategiesFile()
        {

        }
        
        public List<StrategyData> GetFactoryDefaultStrategies()
        {
            return new List<StrategyData>();
        }

        /// <summary>
        /// Each call hands back a new empty StrategiesData, so callers never share an instance.
        /// </summary>
        public StrategiesData GetDefaultStrategies()
        {
            StrategiesData sd = new StrategiesData();
            return sd;
        }

        public string GetDefaultStrategyNameByFeatureType(EnumTypes.FeatureTypeEnum type, EnumTypes.SensorTypeEnum sensorType, EnumTypes.MachineModeEnum machineType)
        {
            return "";
        }

        public StrategiesData GetActiveStrategies()
        {
            return new StrategiesData();
        }


        public StrategiesData GetStrategies( string i_GroupName )
        {
            StrategiesData sd = new StrategiesData();

            return sd;
        }
        

        public IEnumerable<string> GetGroupNames()
        {
            return new List<string>();
        }

        /// <summary>
        /// Returns null, unlike GetGroupNames, which returns an empty list, so callers must check
        /// for null before enumerating.
        /// </summary>
        public IEnumerable<string> GetReadOnlyGroupNames()
        {
            return null;
        }

        /// <summary>
        /// Both IsValid and IsConnectedToServer report false for this repository.
        /// </summary>
        public bool IsValid()
        {
            return false;
        }

        public bool IsConnectedToServer()
        {
            return false;
        }

        bool ServerHasGroup(string i_GroupName)
        {
            return false;
        }
        
		public void SaveStrategies(StrategiesData i_StrategyDatas, string i_GroupName, bool overwriteFactoryDefaults = false)
        {
        }

        /// <summary>
        /// Get only the modified profiles from the complete profile list
        /// </summary>
        /// <param name="i_StrategyDatas"></param>
        /// <returns></returns>
        private List<StrategyData> GetModifiedStrategyDatas(IEnumerable<StrategyData> i_StrategyDatas )
        {
            List<StrategyData> modLists_ = new List<StrategyData>();

            return modLists_;
        }
        
        /// <summary>
        /// Ignores the key and returns an empty list. ToggleOptionsMap therefore caches an empty
        /// option list for every parameter type it requests while startFromXML is false.
        /// </summary>
        public List<string> GetToggleOptions(string i_ParameterTypeString)
        {
            List<string> options = new List<string>();
            return options;
        }

        void HandleException(MeasurementStrategyAPIException i_Ex)
        {
        }

        public void DeleteStrategyGroup(string i_GroupName)
        {
        }

        /// <summary>
        /// Returns null as the default group name, where the XML repository returns a fixed name.
        /// </summary>
        public string GetDefaultGroupName()
        {
            return null;
        }

        public List<StrategyData> GetDefaultStrategiesList()
        {
            return new List<StrategyData>();
        }

        public List<StrategyData> GetActiveStrategiesList()
        {
            return new List<StrategyData>();
        }

        public List<StrategyData> GetStrategiesList(string i_GroupName)
        {
            return new List<StrategyData>();
        }
    }
}
