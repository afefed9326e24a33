/*
 * Writes each database object as indented JSON with Newtonsoft.Json, replacing the whole file.
 * Each method matches a reader in EnvDBReader. Unlike the readers, these methods catch nothing, so
 * IO and serialization errors reach the caller. A null object is written as the JSON literal null,
 * which the matching reader then returns as null.
 */
using System.IO;

namespace EnvironmentConfigurator.Models
{
    public static class EnvDBWriter
    {
        public static void Write(string machineJsonFile, EnvSettingsJsonDb jsonDB)
        {
            File.WriteAllText(machineJsonFile, Newtonsoft.Json.JsonConvert.SerializeObject(jsonDB, Newtonsoft.Json.Formatting.Indented));
        }
        public static void WriteMachineTypesToJson(string fullFileName, EnvMachineTypes machineTypes)
        {
            File.WriteAllText(fullFileName, Newtonsoft.Json.JsonConvert.SerializeObject(machineTypes, Newtonsoft.Json.Formatting.Indented));
        }
        public static void writeDllNamesToJson(string fullFileName, EnvDllNames dllNames)
        {
            File.WriteAllText(fullFileName, Newtonsoft.Json.JsonConvert.SerializeObject(dllNames, Newtonsoft.Json.Formatting.Indented));
        }
        public static void writeInterfacesToJson(string fullFileName, EnvControllers interfaces)
        {
            File.WriteAllText(fullFileName, Newtonsoft.Json.JsonConvert.SerializeObject(interfaces, Newtonsoft.Json.Formatting.Indented));
        }
        public static void writeSensorsToJson(string fullFileName, EnvSensors sensors)
        {
            File.WriteAllText(fullFileName, Newtonsoft.Json.JsonConvert.SerializeObject(sensors, Newtonsoft.Json.Formatting.Indented));
        }

    }
}
