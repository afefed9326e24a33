using System.Collections.Generic;
using ConfigServerInterface;
using System.Xml.Serialization;
using ConfigServerBridge.Helpers;
using ConfigServerBridge.BaseExtensions;
using System.Text;

namespace ConfigServerBridge
{
    /// <summary>
    /// This root name and the element names below make up the file format. Renaming them makes
    /// existing files unreadable.
    /// </summary>
    [XmlRoot("StrategiesData._allStrategies")]
    public class StrategiesData
    {
        [XmlElement("Version")]
        public string _schemaNumber { get; set; }

        [XmlElement("StrategyData")]
        public List<StrategyData> _allStrategies { get; set; }

        [XmlIgnore]
        public List<StrategyData> _allFactoryDefaultStrategies { get; set; }

        /// <summary>
        /// Written into the Version element by every save. Files that were never saved with a
        /// version read back as "Undefined".
        /// </summary>
        public static string currentSchema = "20230517";

        private const string undefinedSchema = "Undefined";

        public StrategiesData()
        {
            _schemaNumber = undefinedSchema;
        }

        /// <summary>
        /// The order matters. Dropped strategies are removed before the others are repaired.
        /// Default strategies are added before parameters are filled in, so new strategies get
        /// their parameters too. Wiring and display names come last, once the set of parameters is
        /// final.
        /// </summary>
        public void postImportUpdate()
        {
            RemoveGageScanStrategies();
            DealWithAvoidanceMoveParameters();
            CheckSmartableParameters();
            AddMissingStrategies();
            AddMissingParameters();
            ConnectParametersToStrategies();
            InitializeDisplayNames();
        }

        /// <summary>
        /// Removals are collected first because removing from _allStrategies inside its own foreach
        /// would throw.
        /// </summary>
        private void RemoveGageScanStrategies()
        {
            // Don't support gage scan anymore.  If someone had one defined in
            // their strategies file, then just remove it.
            var strategiesToRemove = new List<StrategyData>();
            foreach (var strategyData in _allStrategies)
            {
                // If it's a gage scan calibration strategy, mark it for removal
                if (strategyData.ProbingPathName == "GAGE_SCAN_CALIBRATION")
                {
                    strategiesToRemove.Add(strategyData);
                }
            }

            // Perform the removals
            foreach (var strategyData in strategiesToRemove)
            {
                RemoveStrategy(strategyData);
            }
        }

        private void DealWithAvoidanceMoveParameters()
        {
            // This checks to see if the avoidance move parameters that were added
            // after the default strategies shipped are missing, and fixes them
            // if they are.
            foreach (var strategyData in _allStrategies)
                strategyData.DealWithAvoidanceMoveParameters();
        }

        private void CheckSmartableParameters()
        {
            foreach (var strategyData in _allStrategies)
                strategyData.CheckSmartableParameters();
        }

        /// <summary>
        /// A default strategy is added only when no existing strategy satisfies IsSameStrategy.
        /// User entries are never replaced.
        /// </summary>
        private void AddMissingStrategies()
        {
            // Some strategies are added after the CS ships.  So check if the
            // default machine strategies have a machine strategy that doesn't
            // exist in the user's machine strategy file.  If so, add it to the
            // user's.  This simulates a CS migration which means no user will
            // experience the loss of any strategy they might need.
            StrategyInitializer strategyInitializer = new StrategyInitializer();
            var defaultMachineStrategies = strategyInitializer.GetUserDefinedStrategyDatasPlane();
            foreach (var strategyData in defaultMachineStrategies)
            {
                bool foundMatch = false;
                foreach (var userDefinedStrategy in _allStrategies)
                {
                    if (userDefinedStrategy.IsSameStrategy(strategyData))
                    {
                        foundMatch = true;
                        break;
                    }
                }

                if (!foundMatch)
                {
                    // Adding to _allStrategies is safe here because the loop enumerates the
                    // default list, not _allStrategies.
                    _allStrategies.Add(strategyData);
                }
            }
        }

        private void AddMissingParameters()
        {
            foreach (var strategyData in _allStrategies)
            {
                strategyData.AddMissingParameters();
            }
        }

        private void ConnectParametersToStrategies()
        {
            foreach (var strategyData in _allStrategies)
                strategyData.ConnectParametersToStrategy();
        }

        private void InitializeDisplayNames()
        {
            foreach (var strategyData in _allStrategies)
                strategyData.InitializeDisplayName();
        }

        /// <summary>
        /// Every target strategy is offered every source strategy; whether a pair actually copies
        /// is decided by StrategyData.CopyFrom.
        /// </summary>
        public void CopyFrom(StrategiesData sourceData)
        {
            foreach (var strategyData in _allStrategies)
            {
                foreach (var sourceStrategyData in sourceData._allStrategies)
                {
                    strategyData.CopyFrom(sourceStrategyData);
                }
            }
        }

        public void AddUserDefinedStrategy(StrategyData sourceData)
        {
            _allStrategies.Add(sourceData);
        }

        public void RemoveStrategy(StrategyData sourceData)
        {
            _allStrategies.Remove(sourceData);
        }

        public void SaveToXml(string directoryName, string iGroupName, string extName, bool overwriteFactoryDefaults = false)
        {
            // An existing Factory Defaults file, matched case-insensitively, is left untouched
            // unless the caller asks to overwrite it. The check happens before the schema number
            // is changed.
            if (iGroupName.Equals("Factory Defaults", System.StringComparison.OrdinalIgnoreCase) &&
                System.IO.File.Exists(directoryName + iGroupName + extName) && !overwriteFactoryDefaults)
            {
                return;
            }

            _schemaNumber = StrategiesData.currentSchema;
            // The path is a plain concatenation, so directoryName must already end with a
            // separator and extName must include its dot.
            string strategiesDataFileName = directoryName + iGroupName + extName;

            // These go into the file as XML comments ahead of the root element.
            var comments = new[] { @"PC-DMIS XML Output File", "MSE" };
            var strategiesXml = this.ToXml(Encoding.UTF8, comments);

            System.IO.StreamWriter sw = new System.IO.StreamWriter(strategiesDataFileName);
            sw.Write(strategiesXml);
            sw.Close();
        }
    }
}
