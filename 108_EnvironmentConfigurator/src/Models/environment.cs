/*
 * Holds the JSON-serialisable configuration model and its lookup helpers. ConfigurationParser
 * reads and writes a PcdmisConfiguration with Newtonsoft.Json. The Env* classes are catalogues of
 * machine types, DLL names, controllers and sensors, each entry with a string id, and entries
 * refer to one another through lists of those id strings. The createPreset* factories build one
 * entry per enum value with new Guid ids, so each call yields different ids. Most lookups scan a
 * list by name or id and return null when nothing matches.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace EnvironmentConfigurator.Models
{
    public static class ConfigurationParser
    {
        /// <summary>
        /// Returns null both when the file is missing and when reading or deserializing throws,
        /// because every exception is swallowed; callers cannot tell these cases apart.
        /// </summary>
        public static PcdmisConfiguration getPcdmisConfiguration(string fulJsonFileName)
        {
            PcdmisConfiguration path = null;
            if (System.IO.File.Exists(fulJsonFileName))
            {
                try
                {
                    path = JsonConvert.DeserializeObject<PcdmisConfiguration>(
                        System.IO.File.ReadAllText(fulJsonFileName));
                }
                catch (Exception)
                {
                    path = null;
                }
            }
            return path;
        }

        /// <summary>
        /// A null configuration writes nothing and leaves any existing file as it was. Otherwise
        /// the file is overwritten with indented JSON, and exceptions from WriteAllText reach the
        /// caller.
        /// </summary>
        public static void writePcdmisConfigurationToJson(string fulJsonFileName,
                            PcdmisConfiguration configuration)
        {
            if (configuration != null)
            {
                System.IO.File.WriteAllText(fulJsonFileName,
                    JsonConvert.SerializeObject(configuration, Formatting.Indented));
            }
        }
    }

    public class EnvMachineType
    {
        public string id { get; set; } = null;
        public string Name { get; set; } = null;
    }

    public class EnvDllName
    {
        public string id { get; set; } = null;
        public string ControllerType { get; set; } = null;
        public string Name { get; set; } = null;
    }

    /// <summary>
    /// Links a controller to one machine-type id and to a list of DLL-name ids.
    /// </summary>
    public class EnvController
    {
        public EnvController()
        {
            // Property initializers run before the constructor body, so the list ends up empty
            // rather than null. This also holds when Newtonsoft builds the object from JSON that
            // lacks the property.
            DllNameGuids = new List<string>();
        }
        public string id { get; set; } = null;
        public string MachineTypeGuid { get; set; } = null;
        public List<string> DllNameGuids { get; set; } = null;
        public string ControllerName { get; set; } = null;
        public bool IsGarrolorCore { get; set; } = false;
    }

    /// <summary>
    /// Sensor entry. MachineTypeGuids and ControllerGuids hold ids, while MutuallyExclusiveSensors
    /// holds sensor names, since it is intersected with names below.
    /// </summary>
    public class EnvSensor
    {
        public EnvSensor()
        {
            // As in EnvController, these replace the null initializers, so all three lists start
            // empty.
            ControllerGuids = new List<string>();
            MutuallyExclusiveSensors = new List<string>();
            MachineTypeGuids = new List<string>();
        }
        public string id { get; set; } = null;
        public List<string> MachineTypeGuids { get; set; } = null;
        public List<string> ControllerGuids { get; set; } = null;
        public List<string> MutuallyExclusiveSensors { get; set; } = null;
        public string Name { get; set; } = null;
    }

    public class EnvSensors
    {
        /// <summary>
        /// The display name is what ties a SensorEnum to an EnvSensor, through its Name.
        /// </summary>
        private static Dictionary<SensorEnum, string> sensorEnumToNameMap = new Dictionary<SensorEnum, string>
        {
            { SensorEnum.HPL_5_8_Series, "HP-L-5.8 Series" },
            { SensorEnum.HPL_10_6_10_20, "HP-L-10.6 / HP-L-20.8" },
            { SensorEnum.HPCV, "HP-C-V" },
            { SensorEnum.HPCT, "HP-C-T" },
            { SensorEnum.HPOW, "HP-OW" },
            { SensorEnum.HPL10_10, "HP-L-10.10" },
            { SensorEnum.MTL, "MTL" },
            { SensorEnum.TTL, "TTL" },
            { SensorEnum.TOPOGRAPHY, "Topography" }
        };

        public static string getSensorNameFromEnum(SensorEnum sensorEnum)
        {
            // An enum value that is not in the map yields an empty string instead of throwing.
            if (!sensorEnumToNameMap.ContainsKey(sensorEnum))
                return string.Empty;
            return sensorEnumToNameMap[sensorEnum];
        }

        private static string getSensorGuidFromName(string sensorName, List<EnvSensor> sensors)
        {
            // This match ignores case, unlike the instance lookups below, which use ==. A sensor
            // named "topography" matches SensorEnum.TOPOGRAPHY here, but not in
            // getSensorGuidFromSensorName("Topography"). The first match wins.
            EnvSensor sensor = sensors.Find(item => (string.Compare(item.Name, sensorName, true) == 0));
            return sensor?.id;
        }

        public static string getSensorGuidFromSensorEnum(SensorEnum sensorEnum, EnvSensors sensors)
        {
            // Resolves in two steps: enum to display name through the map, then display name to
            // id.
            return getSensorGuidFromName(getSensorNameFromEnum(sensorEnum), sensors.Sensors);            
        }

        public EnvSensors()
        {
        }
        public string getSensorNameFromGuid(string guid)
        {
            // Returns the first sensor whose id equals guid, or null if there is none.
            EnvSensor machineType = Sensors.Find(item => (item.id == guid));
            return machineType?.Name;
        }
        public string getSensorGuidFromSensorName(string name)
        {
            EnvSensor machineType = Sensors.Find(item => (item.Name == name));
            return machineType?.id;
        }
        public List<string> getControllerGuidsFromSensorName(string name)
        {
            EnvSensor machineType = Sensors.Find(item => (item.Name == name));
            // Returns the sensor's own list, not a copy, so a caller who edits it changes the
            // sensor.
            return machineType?.ControllerGuids;
        }
        /// <summary>
        /// Collects, in catalogue order, the names of sensors whose MachineTypeGuids contains the
        /// given id. The result is empty when none match.
        /// </summary>
        public List<string> getSensorsWorkForMachine(string machineGuid)
        {
            List<string> sensorNames = new List<string>();
            foreach (EnvSensor sensor in Sensors)
            {
                if (sensor.MachineTypeGuids.Contains(machineGuid))
                {
                    sensorNames.Add(sensor.Name);
                }
            }
            return sensorNames;
        }

        // returns {bool, list}
        // if the sensorName has mutually exclusive sensors, the first element is true
        // and the list contains these sensors
        public Tuple<bool, List<string>> areMutuallyExclusiveSensorsInclude(
            List<string> sensorNames)
        {
            // Stops at the first input sensor that has a conflict and reports only that sensor's
            // group. For example, with input ["A","B","C"] where A excludes C, the result is
            // (true, ["A","C"]). Input names with no catalogue entry are skipped.
            foreach(string sensor in sensorNames)
            {
                EnvSensor envSensor = Sensors.Find(item => (item.Name == sensor));
                if(envSensor != null)
                {
                    // intersection of two sets
                    IEnumerable<string> intersection =
                        envSensor.MutuallyExclusiveSensors.Intersect(sensorNames);
                    // Intersect yields distinct names, so a conflicting name repeated in the input
                    // appears only once in the result.
                    if(intersection.Count() > 0)
                    {
                        // found mutually exclusive sensors
                        // put them in return value
                        List<string> mutualSensorNames = new List<string>
                        {
                            envSensor.Name
                        };
                        mutualSensorNames.AddRange(intersection);
                        return Tuple.Create(true, mutualSensorNames);
                    }
                }
            }
            // Without a conflict, the result is false with an empty list, never null.
            return Tuple.Create(false, new List<string>());
        }

        public List<EnvSensor> Sensors { get; set; } = new List<EnvSensor>();

        /// <summary>
        /// Creates one sensor per SensorEnum value, named through the map, with fresh ids and all
        /// three lists left empty by the constructor.
        /// </summary>
        public static EnvSensors createPresetSensors()
        {
            EnvSensors sensors = new EnvSensors();
            foreach(SensorEnum sensorEnum in Enum.GetValues(typeof(SensorEnum)))
            {
                sensors.Sensors.Add(new EnvSensor
                {
                    id = Guid.NewGuid().ToString(),
                    Name = getSensorNameFromEnum(sensorEnum),
                });
            }
            return sensors;
        }
    }

    public class EnvMachineTypes
    {
        public List<EnvMachineType> MachineTypes { get; set; }
        public EnvMachineTypes()
        {
            MachineTypes = new List<EnvMachineType>();
        }
        /// <summary>
        /// Applies the same renaming as createPresetMachineTypes, so the two must stay in step.
        /// TactileVision looks for "Stationary - Optive", None looks for "Stationary - CMM", and
        /// every other value looks for its enum name. Returns null when no entry matches.
        /// </summary>
        public EnvMachineType getMachineType(MachineTypeEnum typeEnum)
        {
            string machineType = typeEnum.ToString();
            if(typeEnum == MachineTypeEnum.TactileVision)
            {
                machineType = "Stationary - Optive";
            }
            else if(typeEnum == MachineTypeEnum.None)
            {
                machineType = "Stationary - CMM";
            }
            return MachineTypes.Find(item => (item.Name == machineType));
        }
        public string getGuidFromMachineType(string machineType)
        {
            // Uses an exact, case-sensitive name match.
            var x = MachineTypes.Find(item => (item.Name == machineType));
            return x?.id;
        }
        public static EnvMachineTypes createPresetMachineTypes()
        {
            EnvMachineTypes machineTypes = new EnvMachineTypes();
            foreach (MachineTypeEnum type in Enum.GetValues(typeof(MachineTypeEnum)))
            {
                EnvMachineType machineType = new EnvMachineType
                {
                    id = Guid.NewGuid().ToString(),
                    Name = type.ToString(),
                };
                // These two values are stored under descriptive names instead of their enum names.
                // getMachineType relies on exactly these strings.
                if (type == MachineTypeEnum.TactileVision)
                {
                    machineType.Name = "Stationary - Optive";
                }
                else if(type == MachineTypeEnum.None)
                {
                    machineType.Name = "Stationary - CMM";
                }
                machineTypes.MachineTypes.Add(machineType);
            }
            return machineTypes;
        }
    }

    public class EnvDllNames
    {
        public List<EnvDllName> DllNames { get; set; }
        public EnvDllNames()
        {
            DllNames = new List<EnvDllName>();
        }

        public EnvDllName getDllName(DllFileNameEnum nameEnum)
        {
            // Matches on the enum's name, case-sensitively. Returns null when no entry matches.
            return DllNames.Find(item => (item.Name == nameEnum.ToString()));
        }

        public static EnvDllNames createPresetDllNames()
        {
            EnvDllNames names = new EnvDllNames();
            foreach (DllFileNameEnum type in Enum.GetValues(typeof(DllFileNameEnum)))
            {
                // ControllerType stays null for preset entries.
                names.DllNames.Add(new EnvDllName
                {
                    id = Guid.NewGuid().ToString(),
                    Name = type.ToString(),
                });
            };
            return names;
        }
    }
}
