/*
 * Loads four JSON tables from one folder: machine types, driver libraries, controllers and
 * sensors. It then answers queries by joining those tables on their ids. The constructor reads all
 * four through connect. createPresetJsonDbFiles writes a default set of the same four files,
 * building the controllers from the machine types and libraries it has just created so that the
 * ids agree. Query methods either return names in stored list order or resolve one id or name to
 * another. Several of them read their lookup result directly and so need the name or id to exist.
 */
using System;
using System.IO;
using System.Linq;
using System.Collections.Generic;
using EnvironmentConfigurator.Models;

namespace EnvironmentConfigurator.Models
{
    public class EnvJsonDatabases
    {
        /// <summary>
        /// The preset writer and the loader both join these names to the same folder path, so they
        /// agree on where each table lives.
        /// </summary>
        public const string MachineTypesFileName = "MachineTypes.json";
        public const string DllNamesFileName = "DllNames.json";
        public const string ControllersFileName = "Controllers.json";
        public const string SensorsFileName = "Sensors.json";

        public EnvMachineTypes envMachineTypes { get; set; }
        public EnvDllNames envDllNames { get; set; }
        public EnvControllers envControllers{ get; set; }
        public EnvSensors envSensors { get; set; }
        /// <summary>
        /// All tables are loaded immediately. Exceptions from the readers are not caught here and
        /// escape the constructor.
        /// </summary>
        public EnvJsonDatabases(string fullFilePath)
        {
            connect(fullFilePath);
        }

        /// <summary>
        /// Writes the tables in a fixed order. Machine types and library names come first because
        /// the controller preset copies their ids; sensors are built from no inputs.
        /// </summary>
        public static void createPresetJsonDbFiles(string fullFilePath)
        {
            //File 1: MachineTypes.json
            string filename = Path.Combine(fullFilePath, MachineTypesFileName);
            EnvMachineTypes machineTypes = EnvMachineTypes.createPresetMachineTypes();
            EnvDBWriter.WriteMachineTypesToJson(filename, machineTypes);

            //File2: DllNames.json
            filename = Path.Combine(fullFilePath, DllNamesFileName);
            EnvDllNames dllNames = EnvDllNames.createPresetDllNames();
            EnvDBWriter.writeDllNamesToJson(filename, dllNames);

            //File3: Controllers.json
            filename = Path.Combine(fullFilePath, ControllersFileName);
            // Passes the very machineTypes and dllNames instances written above, so each
            // controller record points at ids that exist in the saved files.
            EnvControllers controllers = EnvControllers.createPresetEnvControllers(machineTypes, dllNames);
            EnvDBWriter.writeInterfacesToJson(filename, controllers);

            //File4: Sensors.json
            filename = Path.Combine(fullFilePath, SensorsFileName);
            EnvSensors sensors = EnvSensors.createPresetSensors();
            EnvDBWriter.writeSensorsToJson(filename, sensors);
        }

        /// <summary>
        /// Replaces all four properties from the files, one read per table. No read depends on
        /// another's result.
        /// </summary>
        private void connect(string fullFilePath)
        {
            //File 1: MachineTypes.json
            string filename = Path.Combine(fullFilePath, MachineTypesFileName);
            envMachineTypes = EnvDBReader.readControllerTypes(filename);

            //File2: DllNames.json
            filename = Path.Combine(fullFilePath, DllNamesFileName);
            envDllNames = EnvDBReader.readDllNames(filename);

            //File3: Controllers.json
            filename = Path.Combine(fullFilePath, ControllersFileName);
            envControllers = EnvDBReader.readInterfaces(filename);

            //File4: Sensors.json
            filename = Path.Combine(fullFilePath, SensorsFileName);
            envSensors = EnvDBReader.readSensors(filename);
        }

        public List<string> queryMachineTypes()
        {
            List<string> res = new List<string>();
            foreach (EnvMachineType item in envMachineTypes.MachineTypes)
            {
                res.Add(item.Name);
            }
            return res;
        }

        /// <summary>
        /// Finds the machine type by name without regard to case, then keeps the controllers
        /// carrying that exact id, in list order. An unknown type leaves machineGuid as
        /// string.Empty, which matches only controllers whose machine type id is empty.
        /// </summary>
        private List<EnvController> queryControllersFromMachineType(string type)
        {
            List<EnvController> res = new List<EnvController>();
            EnvMachineType target = envMachineTypes.MachineTypes.Find(item => string.Compare(item.Name, type, ignoreCase: true) == 0);
            string machineGuid = string.Empty;
            if(target != null)
            {
                machineGuid = target.id;
            }

            foreach (EnvController item in envControllers.Controllers.Where(controller => controller.MachineTypeGuid == machineGuid ))
            {
                res.Add(item);
            }
            return res;
        }

        public List<string> queryControllerNamesFromMachineType(string type)
        {
            List<EnvController> controllers = queryControllersFromMachineType(type);

            List<string> res = new List<string>();
            foreach(EnvController item in controllers)
            {
                res.Add(item.ControllerName);
            }
            return res;
        }

        /// <summary>
        /// Same lookup as above, keeping only controllers whose IsGarrolorCore flag is set. List
        /// order is kept.
        /// </summary>
        public List<string> queryGarrolorOnlyControllerNamesFromMachineType(string type)
        {
            List<EnvController> controllers = queryControllersFromMachineType(type);

            List<string> res = new List<string>();
            foreach (EnvController item in controllers)
            {
                if(item.IsGarrolorCore)
                {
                    res.Add(item.ControllerName);
                }
            }
            return res;
        }

        public List<string> queryWorkingSensorNamesForMachineType(string machineType)
        {
            string machineGuid = envMachineTypes.getGuidFromMachineType(machineType);
            return envSensors.getSensorsWorkForMachine(machineGuid);
        }

        public string queryControllerGuidFromName(string name)
        {
            return envControllers.getGuidFromControllerName(name);
        }

        /// <summary>
        /// Matches the library id without regard to case and returns null when no library has that
        /// id.
        /// </summary>
        public string queryDllNameFromGuid(string dllGuid)
        {
            return envDllNames.DllNames.Find(item => string.Compare(item.id, dllGuid, ignoreCase: true) == 0)?.Name;
        }//queryDllNameFromGuid

        /// <summary>
        /// Both the controller name and the machine type are needed to pick a record, since one
        /// name may exist under several types. If no record matches, temp is null and the loop
        /// throws. The result is a copy, so changing it leaves the stored record intact.
        /// </summary>
        public List<string> queryDllGuids(string interfaceName, string machineName)
        {
            string machineGuid = envMachineTypes.getGuidFromMachineType(machineName);
            EnvController temp = envControllers.Controllers.Find(item => string.Compare(item.ControllerName, interfaceName, ignoreCase: true) == 0 
                                && string.Compare(item.MachineTypeGuid, machineGuid, ignoreCase: true) == 0);
            List<string> res = new List<string>();
            foreach (string item in temp.DllNameGuids)
            {
                res.Add(item);
            }
            return res;
        }//queryDllGuids

        public string queryControllerType(string dllName)
        {
            // Compares the library name with case sensitivity, unlike the id lookup above. An
            // unmatched name makes Find return null, and reading ControllerType then throws.
            return envDllNames.DllNames.Find(item => string.Compare(dllName, item.Name) == 0)
                .ControllerType;
        }

        public string queryControllerTypeFromDllGuid(string dllGuid)
        {
            // Compares the id with case sensitivity, whereas queryDllNameFromGuid ignores case. An
            // unknown id throws when ControllerType is read.
            return envDllNames.DllNames.Find(item => string.Compare(dllGuid, item.id) == 0)
                .ControllerType;
        }

        /// <summary>
        /// Walks the controllers listed for the sensor and keeps those on the given machine type.
        /// When showGarrolorCoreOnly is set, only controllers with IsGarrolorCore pass. Names are
        /// returned in the order the sensor lists its controllers.
        /// </summary>
        public List<string> queryControllerNamesOfMachineTypeFromSensorName(string machineType, string sensorName, bool showGarrolorCoreOnly)
        {
            List<string> res = new List<string>();
            //query machine guid
            string machineGuid = envMachineTypes.getGuidFromMachineType(machineType);

            foreach(string controllerGuid in envSensors.getControllerGuidsFromSensorName(sensorName))
            {
                // Returns null for a guid that is not in the catalogue, in which case reading the
                // flags below throws.
                EnvController controller= envControllers.getControllerFromGuid(controllerGuid);
                if(showGarrolorCoreOnly && !controller.IsGarrolorCore)
                {
                    continue;
                }
                if (machineGuid == controller.MachineTypeGuid)
                {
                    // Looks the record up a second time by id; the name returned equals
                    // controller.ControllerName.
                    res.Add(envControllers.getControllerNameFromId(controllerGuid));
                }
            }

            return res;
        }

        public Tuple<bool, List<string>> areMutuallyExclusiveSensorsInclude(List<string> sensorNames)
        {
            return envSensors.areMutuallyExclusiveSensorsInclude(sensorNames);
        }

    }//EnvJsonDatabases
}
