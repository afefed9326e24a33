/*
 * Turns JSON files into database objects with Newtonsoft.Json. Each method reads the whole file
 * and deserializes it into one type. It returns null on any exception, such as a missing file or
 * malformed JSON, so callers cannot tell those cases apart and must check for null. The two table
 * readers parse the full settings document again on every call and return just one list from it.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace EnvironmentConfigurator.Models
{
    public static class EnvDBReader
    {
        public static EnvSettingsJsonDb Read(string jsonFile)
        {
            try
            {
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvSettingsJsonDb>(File.ReadAllText(jsonFile));
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static List<string> ReadPCDMISModeTable(string jsonFile)
        {
            try
            {
                // If the file deserializes to null, reading PcdmisLevel throws, and the catch
                // turns that into a null result too.
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvSettingsJsonDb>(File.ReadAllText(jsonFile)).PcdmisLevel;
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static List<string> ReadDisableFunctionalityTable(string jsonFile)
        {
            try
            {
                // Same pattern as the level table. A document that deserializes to null ends up as
                // a null return through the caught exception.
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvSettingsJsonDb>(File.ReadAllText(jsonFile)).DisableFunctionalities;
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static EnvDllNames readDllNames(string jsonFile)
        {
            try
            {
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvDllNames>(File.ReadAllText(jsonFile));
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static EnvMachineTypes readControllerTypes(string jsonFile)
        {
            try
            {
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvMachineTypes>(File.ReadAllText(jsonFile));
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static EnvControllers readInterfaces(string jsonFile)
        {
            try
            {
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvControllers>(File.ReadAllText(jsonFile));
            }
            catch (Exception)
            {
                return null;
            }
        }
        public static EnvSensors readSensors(string jsonFile)
        {
            try
            {
                return Newtonsoft.Json.JsonConvert.DeserializeObject<EnvSensors>(File.ReadAllText(jsonFile));
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
