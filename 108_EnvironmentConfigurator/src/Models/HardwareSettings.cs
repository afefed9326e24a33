/*
 * Models a full configuration as two parts. The hardware part is a controller plus a sensor list;
 * the software part is a level string plus a list of disabled functionalities. Each class has a
 * default constructor that fills in defaults and a copy constructor that copies nested parts
 * instead of sharing them. CompareTo in every class here returns 0 for equal and -1 otherwise,
 * never a positive value, so it serves only as an equality test and gives no usable ordering.
 * Controller rebuilds its Items from EnvJsonDatabases queries and raises change notifications
 * through the inherited OnPropertyChanged.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace EnvironmentConfigurator.Models
{

    public class PcdmisConfiguration : IComparable
    {
        public HardwareSettings HardwareSettings { get; set; } = null;
        public PCDMISSettings PCDMISSettings { get; set; } = null;

        /// <summary>
        /// Creates both parts, so a fresh configuration never starts with null parts, even though
        /// the property initializers set null.
        /// </summary>
        public PcdmisConfiguration()
        {
            HardwareSettings = new HardwareSettings();
            PCDMISSettings = new PCDMISSettings();
        }

        /// <summary>
        /// A null part in the source stays null in the copy. A null source throws a
        /// NullReferenceException.
        /// </summary>
        public PcdmisConfiguration(PcdmisConfiguration source)
        {
            HardwareSettings = source.HardwareSettings != null ? new HardwareSettings(source.HardwareSettings) : null;
            PCDMISSettings = source.PCDMISSettings != null ? new PCDMISSettings(source.PCDMISSettings) : null;
        }

        /// <summary>
        /// Returns 0 only when both the hardware part and the software part match; any other object
        /// gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if(!(obj is PcdmisConfiguration))
            {
                return -1;
            }

            PcdmisConfiguration other = obj as PcdmisConfiguration;

            if (other == null)
            {
                return -1;
            }

            // Each part is compared with its own CompareTo; two null parts count as equal.
            if ((HardwareSettings == other.HardwareSettings || (HardwareSettings != null && HardwareSettings.CompareTo(other.HardwareSettings) == 0))
                && (PCDMISSettings == other.PCDMISSettings || (PCDMISSettings != null && PCDMISSettings.CompareTo(other.PCDMISSettings) == 0)))
            {
                return 0;
            }

            return -1;
        }
    }

    public class HardwareSettings : IComparable
    {
        public Controller Controller { get; set; } = null;
        public Sensor Sensor { get; set; } = null;


        /// <summary>
        /// Starts with an empty controller and an empty sensor list.
        /// </summary>
        public HardwareSettings()
        {
            Controller = new Controller();
            Sensor = new Sensor();
        }

        /// <summary>
        /// A null argument leaves both parts null, unlike the default constructor.
        /// </summary>
        public HardwareSettings(HardwareSettings settings)
        {
            if (settings != null)
            {
                Sensor = settings.Sensor != null ? new Sensor(settings.Sensor) : null;
                Controller = settings.Controller != null ? new Controller(settings.Controller) : null;
            }
        }

        public int CompareTo(object obj)
        {
            if (!(obj is HardwareSettings))
            {
                return -1;
            }

            HardwareSettings other = obj as HardwareSettings;

            if (other == null)
            {
                return -1;
            }

            // Again the CompareTo of each part; two null parts count as equal.
            if ((Sensor == other.Sensor || (Sensor != null && Sensor.CompareTo(other.Sensor) == 0))
                && (Controller == other.Controller || (Controller != null && Controller.CompareTo(other.Controller) == 0)))
            {
                return 0;
            }

            return -1;
        }
    }
    public class PCDMISSettings : IComparable
    {
        public List<string> DisableFunctionalities { get; set; }
        public string LowerPcdmisLevel { get; set; }

        /// <summary>
        /// The default level is the text "As Per License", and no functionality is disabled.
        /// </summary>
        public PCDMISSettings()
        {
            LowerPcdmisLevel = "As Per License";
            DisableFunctionalities = new List<string>();
        }

        /// <summary>
        /// Copies into a new list, so later edits do not affect the source. A null settings object
        /// or a null list throws.
        /// </summary>
        public PCDMISSettings(PCDMISSettings settings)
        {
            DisableFunctionalities = new List<string>();
            foreach(string item in settings.DisableFunctionalities)
            {
                DisableFunctionalities.Add(item);
            }
            LowerPcdmisLevel = settings.LowerPcdmisLevel;
        }

        public int CompareTo(object obj)
        {
            if (!(obj is PCDMISSettings))
            {
                return -1;
            }

            PCDMISSettings other = obj as PCDMISSettings;

            if (other == null)
            {
                return -1;
            }

            // The level is compared ignoring case. The lists must have the same count, and each
            // item here must appear in the other; Contains is case-sensitive and ignores order.
            // Example: ["A","B"] against ["B","A"] gives 0. With duplicates, ["A","A"] against
            // ["A","B"] also gives 0, because only membership of this list's items is checked.
            if (string.Compare(LowerPcdmisLevel, other.LowerPcdmisLevel, true) == 0 && DisableFunctionalities.Count == other.DisableFunctionalities.Count)
            {
                foreach (var item in DisableFunctionalities)
                {
                    if (!other.DisableFunctionalities.Contains(item))
                    {
                        return -1;
                    }
                }
                return 0;
            }

            return -1;
        }
    }
    /// <summary>
    /// One entry of Controller.Items, filled by updateItems with the library's name and its
    /// controller type.
    /// </summary>
    public class ControllerItem
    {
        public string Type { get; set; }
        public string ControllerName { get; set; }
    }

    /// <summary>
    /// DisplayController, DisplayMachineType, MSIInterface and Items are serialized. The two
    /// collections marked JsonIgnore are left out. Both display setters raise a change notification
    /// only when the value actually differs.
    /// </summary>
    public class Controller : ConfigurationBase, IComparable
    {
        public string MSIInterface { get; set; }
        public List<ControllerItem> Items { get; set; }
        private string displayController = null;
        public string DisplayController
        {
            get
            {
                return displayController;
            }

            set
            {
                if (displayController != value)
                {
                    displayController = value;
                    // update the property
                    OnPropertyChanged("DisplayController");
                }
            }
        }
        private string displayMachineType = null;
        public string DisplayMachineType
        {
            get
            {
                return displayMachineType;
            }

            set
            {
                if (displayMachineType != value)
                {
                    displayMachineType = value;
                    // update the property
                    OnPropertyChanged("DisplayMachineType");
                }
            }
        }
        /// <summary>
        /// JsonIgnore keeps this list out of Newtonsoft JSON in both directions. It starts as an
        /// empty collection.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public ObservableCollection<string> MachineTypes { get; set; } = new ObservableCollection<string>();

        private ObservableCollection<string> controllerNames = null;
        [Newtonsoft.Json.JsonIgnore]
        public ObservableCollection<string> ControllerNames
        {
            get { return controllerNames; }
            set
            {
                // The setter checks reference identity. Assigning a new collection with the same
                // contents still notifies, while reassigning the same instance does not. Changes
                // inside the collection are announced by the ObservableCollection itself.
                if (!ReferenceEquals(controllerNames, value))
                {
                    controllerNames = value;
                    OnPropertyChanged("ControllerNames");
                }
            }
        }

        /// <summary>
        /// Items is replaced with a new list on every call. An empty or null interface therefore
        /// leaves Items empty rather than keeping old entries. Otherwise, each DLL guid from
        /// queryDllGuids becomes one item, with its name and type looked up by that guid, in the
        /// order the guids are returned.
        /// </summary>
        public void updateItems(string selectedInterface, string selectedMachineType, EnvJsonDatabases databases)
        {
            Items = new List<ControllerItem>();
            if (string.IsNullOrEmpty(selectedInterface)) return;

            List<string> dllGuids = databases.queryDllGuids(selectedInterface, selectedMachineType);
            foreach (var dllGuid in dllGuids)
            {
                ControllerItem controllerItem = new ControllerItem()
                {
                    ControllerName = databases.queryDllNameFromGuid(dllGuid),
                    Type = databases.queryControllerTypeFromDllGuid(dllGuid),
                };

                Items.Add(controllerItem);
            }
        }

        /// <summary>
        /// Goes through the ControllerNames setter. No listener can be attached yet, so the
        /// notification it raises has no effect. Items stays null until updateItems runs.
        /// </summary>
        public Controller()
        {
            ControllerNames = new ObservableCollection<string>();
        }

        /// <summary>
        /// Writes the backing fields directly, so no change notifications are raised. Items are
        /// copied one by one into new objects. MachineTypes and ControllerNames of the source must
        /// not be null, or the foreach throws.
        /// </summary>
        public Controller(Controller inInterface)
        {
            displayMachineType = inInterface.DisplayMachineType;
            displayController = inInterface.DisplayController;
            MSIInterface = inInterface.MSIInterface;
            Items = inInterface.Items != null ? inInterface.Items.Select(i => new ControllerItem() { Type = i.Type, ControllerName = i.ControllerName }).ToList() : null;
            controllerNames = new ObservableCollection<string>();
            foreach (string machineType in inInterface.MachineTypes)
            {
                MachineTypes.Add(machineType);
            }
            foreach (string controllerName in inInterface.ControllerNames)
            {
                ControllerNames.Add(controllerName);
            }
        }
        public bool isOffline()
        {
            // Case-insensitive. A null displayController compares as different, so it returns
            // false.
            return string.Compare(displayController, "Offline", true) == 0;
        }

        public int CompareTo(object obj)
        {
            if (!(obj is Controller))
            {
                return -1;
            }

            Controller other = obj as Controller;

            if (other == null)
            {
                return -1;
            }

            // Only the displayed controller and machine type are compared, culture-sensitive and
            // case-sensitive. Items, MSIInterface and the lists are ignored, and two null strings
            // count as equal. Example: "Offline" against "offline" gives -1 here, even though
            // isOffline treats both as offline.
            if (string.Compare(displayController, other.displayController, StringComparison.CurrentCulture) == 0 && string.Compare(DisplayMachineType, other.DisplayMachineType, StringComparison.CurrentCulture) == 0)
            {
                return 0;
            }

            return -1;
        }
    }


    /// <summary>
    /// Type and Name start as empty strings and raise a notification only when set to a different
    /// value.
    /// </summary>
    public class ControllerTypeItem : ConfigurationBase, IComparable
    {
        private string type = string.Empty;
        public string Type
        {
            get
            {
                return type;
            }
            set
            {
                if (type != value)
                {
                    type = value;
                    OnPropertyChanged("Type");
                }

            }
        }
        private string name = string.Empty;
        public string Name
        {
            get
            {
                return name;
            }
            set
            {
                if (name != value)
                {
                    name = value;
                    OnPropertyChanged("Name");
                }

            }
        }

        public ControllerTypeItem()
        {
        }

        /// <summary>
        /// Copies through the setters. A null item throws.
        /// </summary>
        public ControllerTypeItem(ControllerTypeItem item)
        {
            Type = item.Type;
            Name = item.Name;
        }

        public int CompareTo(object obj)
        {
            if (!(obj is ControllerTypeItem))
            {
                return -1;
            }

            ControllerTypeItem other = obj as ControllerTypeItem;

            if (other == null)
            {
                return -1;
            }

            // Both fields are compared ignoring case.
            if (string.Compare(Type, other.Type, true) == 0 && string.Compare(Name, other.Name, true) == 0)
            {
                return 0;
            }

            return -1;
        }
    }

    /// <summary>
    /// Holds the chosen sensor items. Items starts as an empty collection, so it is never null
    /// after construction.
    /// </summary>
    public class Sensor : IComparable
    {
        public ObservableCollection<SensorItem> Items { get; set; } = new ObservableCollection<SensorItem>();

        public Sensor()
        {
        }
        /// <summary>
        /// Each item is copied into a new SensorItem. A null argument gives an empty list.
        /// </summary>
        public Sensor(Sensor sensor)
        {
            if (sensor != null)
            {
                foreach (SensorItem item in sensor.Items)
                {
                    Items.Add(new SensorItem(item));
                }
            }
        }
        public int CompareTo(object obj)
        {
            if (!(obj is Sensor))
            {
                return -1;
            }

            Sensor other = obj as Sensor;

            if (other == null)
            {
                return -1;
            }

            // The counts must match, and each item here must have a name match in the other list,
            // ignoring case. The reverse is not checked. Example: {"A","A"} against {"a","B"}
            // gives 0.
            if (Items.Count == other.Items.Count)
            {
                foreach (SensorItem item in Items)
                {
                    if (!other.Items.Any((item1) => item1.CompareTo(item) == 0))
                    {
                        return -1;
                    }
                }

                return 0;
            }

            return -1;
        }

        public bool containSensor(string sensorName)
        {
            // Uses exact, case-sensitive string equality, unlike CompareTo. Example: "HPCV"
            // against an item named "hpcv" is not found here, though CompareTo would match the
            // two.
            var found = Items.FirstOrDefault((item) => item.Name == sensorName);
            return found == null ? false : true ;
        }
    }

    public class SensorItem : ConfigurationBase, IComparable
    {
        public string Name { get; set; } = null;

        public SensorItem()
        {
        }
        /// <summary>
        /// A null item leaves Name null.
        /// </summary>
        public SensorItem(SensorItem item)
        {
            if (item != null)
            {
                Name = item.Name;
            }
        }

        public int CompareTo(object obj)
        {
            if (!(obj is SensorItem))
            {
                return -1;
            }

            SensorItem other = obj as SensorItem;

            if (other == null)
            {
                return -1;
            }

            // Names are compared ignoring case, and two null names count as equal.
            if (string.Compare(Name, other.Name, true) == 0)
            {
                return 0;
            }

            return -1;
        }

    }
}
