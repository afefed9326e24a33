using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.IO;

namespace ConfigurationParserLibrary
{
    public static class ConfigurationParser
    {
        /// <summary>
        /// Returns null when the file is missing, unreadable, invalid or has neither section; a
        /// file with only one section returns it with the other left null.
        /// </summary>
        public static PcdmisConfiguration getPcdmisConfiguration(string fulJsonFileName)
        {
            PcdmisConfiguration configuration = null;

            // Try to read json file if exists
            if (File.Exists(fulJsonFileName))
            {
                // Any read or parse failure is swallowed and reported as null, so callers cannot
                // tell a corrupt file from a missing one.
                try
                {
                    // Read json text and deserialize
                    configuration = JsonConvert.DeserializeObject<PcdmisConfiguration>(File.ReadAllText(fulJsonFileName));

                    // If no hardware settings and PCDMIS setting section provided return null
                    if (configuration.HardwareSettings == null && configuration.PCDMISSettings == null)
                    {
                        // An empty file makes DeserializeObject return null, so the property
                        // access throws and the catch also yields null.
                        return null;
                    }
                }
                catch (Exception)
                {
                    configuration = null;
                }
            }

            return configuration;
        }

        public static void writePcdmisConfigurationToJson(string fulJsonFileName, PcdmisConfiguration configuration)
        {
            // A null configuration writes nothing, leaving any existing file untouched rather than
            // emptied.
            if (configuration != null)
            {
                // Overwrites the whole file; indented output keeps it hand-editable and readable
                // back by getPcdmisConfiguration.
                File.WriteAllText(fulJsonFileName, JsonConvert.SerializeObject(configuration, Formatting.Indented));
            }
        }
    }

    // PCDMIS Configuration definition containing all possible section defined
    public class PcdmisConfiguration
    {
        /// <summary>
        /// Property names are the JSON keys, so renaming one breaks existing files.
        /// </summary>
        public HardwareSettings HardwareSettings { get; set; }
        public PCDMISSettings PCDMISSettings { get; set; }
    }

    // All possible hardware sections allowed
    public class HardwareSettings
    {
        public Controller Controller { get; set; }
        public Sensor Sensor { get; set; }
    }

    // All possible PCDMIS sections allowed
    public class PCDMISSettings
    {
        public List<string> DisableFunctionalities { get; set; }
        public string LowerPcdmisLevel { get; set; }
    }

    // All possible controllers settings allowed
    public class ControllerItem
    {
        public string Type { get; set; }

        public string ControllerName { get; set; }
    }
    public class Controller
    {
        public string MSIInterface { get; set; }

        public List<ControllerItem> Items { get; set; }

        public string DisplayController { get; set; }

        public string DisplayMachineType { get; set; }
    }

    // All possible sensors settings allowed
    public class Sensor
    {
        public List<SensorItem> Items { get; set; }
    }
    public class SensorItem
    {
        public string Name { get; set; }
    }

}
