/*
 * Holds the state of an environment editor: a list of environment JSON files and, for the open
 * one, its machine type, controller, selected sensors, mode and ignored modules. Command objects
 * receive it through Wire in the constructor and act on its public members, as the copy and import
 * commands do with FileList and addToFileListHead. Choices are narrowed through EnvJsonDatabases:
 * the machine type gives the working sensors, and the ticked sensors give the controller names (or
 * the machine type does, when none is ticked). originalEnvFile keeps the configuration as last
 * loaded or saved, and checkIfDirty compares the current fields against it to set IsDirty.
 */
namespace EnvironmentConfigurator.Views.MainView
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Security.AccessControl;
    using EnvironmentConfigurator.Core;
    using EnvironmentConfigurator.Models;
    using EnvironmentConfigurator.Services;
    using EnvironmentConfigurator.Views.InputFileNameWindow;
    using EnvironmentConfigurator.Views.MainView.Commands;
    using CommonServiceLocator;

    public class MainViewModel : ViewModelBase
    {
        public MainView MainWindow { get; set; }

        public bool IsFileOpened
        {
            get { return Get<bool>(); }

            set { Set<bool>(value); }
        }

        public bool IsDirty
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// When the value actually changes, the controller list is recomputed. This flag chooses
        /// between the two controller queries in getControllerNamesFromMachineType and is passed to
        /// the per-sensor query.
        /// </summary>
        public bool ShowGarrolorIntefaceOnly
        {
            get { return Get<bool>(); }

            set
            {
                if (Set<bool>(value))
                {
                    this.updateControllerNamesBasedOnSensorSelections();
                }
            }
        }

        public string StatusMessage
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }

        public string FileName
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }

        public EnvSettingsJsonDb EnvSettingsJsonDatabase
        {
            get { return Get<EnvSettingsJsonDb>(); }
            set { Set<EnvSettingsJsonDb>(value); }
        }

        public EnvJsonDatabases EnvJsonDatabases
        {
            get { return Get<EnvJsonDatabases>(); }
            set { Set<EnvJsonDatabases>(value); }
        }

        public Controller InterfaceInfo
        {
            get { return Get<Controller>(); }

            set { Set<Controller>(value); }
        }

        public Sensor SensorInfo
        {
            get { return Get<Sensor>(); }

            set { Set<Sensor>(value); }
        }

        public string CrashDumpLevel
        {
            get { return Get<string>(); }
            set
            {
                if (Set<string>(value))
                {
                    this.checkIfDirty();
                }
            }
        }

        public string PcdmisMode
        {
            get { return Get<string>(); }
            set
            {
                // This re-check also runs inside the constructor, OpenFile and CloseFile before
                // their other fields are set, which is why those methods assign IsDirty last.
                if (Set<string>(value))
                {
                    this.checkIfDirty();
                }
            }
        }

        public List<string> PcdmisModes
        {
            get { return Get<List<string>>(); }
            set { Set<List<string>>(value); }
        }

        public ObservableCollection<SensorInfo> Sensors
        {
            get { return Get<ObservableCollection<SensorInfo>>(); }
            set { Set<ObservableCollection<SensorInfo>>(value); }
        }

        public List<string> DisableFunctionalties
        {
            get { return Get<List<string>>(); }
            set { Set<List<string>>(value); }
        }

        public ObservableCollection<string> AvailableModules
        {
            get { return Get<ObservableCollection<string>>(); }
            set { Set<ObservableCollection<string>>(value); }
        }

        public ObservableCollection<string> IgnoredModules
        {
            get { return Get<ObservableCollection<string>>(); }
            set { Set<ObservableCollection<string>>(value); }
        }

        public ObservableCollection<string> FileList
        {
            get { return Get<ObservableCollection<string>>(); }
            set { Set<ObservableCollection<string>>(value); }
        }

        public bool IsMachineTypeFromFile
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// Baseline for checkIfDirty: the configuration as last opened or saved. It is null when no
        /// file is open and after createNewFile, which makes checkIfDirty report dirty whenever
        /// FileName is set.
        /// </summary>
        public EnvironmentConfigurator.Models.PcdmisConfiguration originalEnvFile;

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand NewFileCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand CopyFileCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand RenameFileCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand DeleteFileCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand OpenFileCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand OKCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand CancelCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand ImportFilesCommand { get; set; }

        public Cannoli.v5_0.Interfaces.Commands.IRelayCommand SensorCheckCommand { get; set; }

        /// <summary>
        /// Folder of the executing assembly; Database\Settings.json is read from it.
        /// </summary>
        public string rootDirectory = "";

        /// <summary>
        /// Wires each command first, so each holds this view model. It then loads the settings
        /// database next to the assembly for the mode list and the functionality names, opens the
        /// environment databases and reads the file list. AvailableModules starts as a copy of
        /// every functionality name, and IgnoredModules starts empty.
        /// </summary>
        public MainViewModel(
        INewFileCommand i_NewFileCommand,
        ICopyFileCommand i_CopyFileCommand,
        IRenameFileCommand i_RenameFileCommand,
        IDeleteFileCommand i_DeleteFileCommand,
        IOpenFileCommand i_OpenFileCommand,
        IOKCommand i_OKCommand,
        ICancelCommand i_CancelCommand,
        IImportFilesCommand i_importFilesCommand,
        ISensorCheckCommand i_sensorCheckCommand)
        {
            this.SensorInfo = new Sensor();
            this.InterfaceInfo = new Controller();
            this.Sensors = new ObservableCollection<SensorInfo>();
            this.PcdmisMode = "";

            this.NewFileCommand = i_NewFileCommand.Wire(this);
            this.CopyFileCommand = i_CopyFileCommand.Wire(this);
            this.RenameFileCommand = i_RenameFileCommand.Wire(this);
            this.DeleteFileCommand = i_DeleteFileCommand.Wire(this);
            this.OpenFileCommand = i_OpenFileCommand.Wire(this);
            this.OKCommand = i_OKCommand.Wire(this);
            this.CancelCommand = i_CancelCommand.Wire(this);
            this.ImportFilesCommand = i_importFilesCommand.Wire(this);
            this.SensorCheckCommand = i_sensorCheckCommand.Wire(this);

            this.rootDirectory = new FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName;
            string sourceSettings = System.IO.Path.Combine(this.rootDirectory, "Database", "Settings.json");
            this.EnvSettingsJsonDatabase = EnvDBReader.Read(sourceSettings);
            this.PcdmisModes = this.EnvSettingsJsonDatabase.queryPcdmisMode();
            this.DisableFunctionalties = this.EnvSettingsJsonDatabase.queryDisableFunctionalities();
            this.EnvJsonDatabases = new EnvJsonDatabases(AppSettings.DatabaseDirectory);
            this.AvailableModules = new ObservableCollection<string>();
            foreach (var tmp in this.DisableFunctionalties)
            {
                this.AvailableModules.Add(tmp);
            }
            this.IgnoredModules = new ObservableCollection<string>();
            this.ReadEnvironmentFileList();
            // Reset last so the editor starts clean, whatever the setters above did.
            this.IsDirty = false;
        }

        /// <summary>
        /// Sets only the display defaults. Commands, databases and the module and file collections
        /// stay null, and the file and list methods below dereference them.
        /// </summary>
        public MainViewModel()
        {
            this.SensorInfo = new Sensor();
            this.Sensors = new ObservableCollection<SensorInfo>();
            this.PcdmisMode = "";
            this.InterfaceInfo = new Controller();
        }

        public override void Load()
        {
            base.Load();
        }

        public override void UnLoad()
        {
            base.UnLoad();
        }

        /// <summary>
        /// fileName has no extension; it is resolved to EnvironmentDirectory\fileName.json.
        /// </summary>
        public void OpenFile(string fileName)
        {
            this.FileName = fileName;
            var adoptedOnFile = ConfigurationParser.getPcdmisConfiguration(Path.Combine(AppSettings.EnvironmentDirectory, fileName + ".json"));
            this.originalEnvFile = new PcdmisConfiguration(adoptedOnFile);

            this.PcdmisMode = adoptedOnFile.PCDMISSettings.LowerPcdmisLevel;
            this.InterfaceInfo = adoptedOnFile.HardwareSettings.Controller;
            // The sensor list is rebuilt for the file's machine type with nothing selected, then
            // each entry is marked if the file's sensor section names it. Sensors in the file that
            // the machine type does not offer are dropped.
            this.Sensors = this.getWorkingSensorsFromMachineType(this.InterfaceInfo.DisplayMachineType);
            foreach (var tmp in this.Sensors)
            {
                tmp.IsSelected = adoptedOnFile.HardwareSettings.Sensor.containSensor(tmp.Name);
            }

            // Must follow the sensor selection, because completeInterfaceInfo derives the
            // controller names from whichever sensors are now ticked.
            this.completeInterfaceInfo(this.InterfaceInfo);
            this.IgnoredModules.Clear();
            this.AvailableModules.Clear();
            foreach (var module in this.DisableFunctionalties)
            {
                this.AvailableModules.Add(module);
            }

            // Each disabled functionality from the file moves from Available to Ignored. With
            // names [A,B,C] and file [B], Available ends as [A,C] and Ignored as [B]. A name
            // absent from the settings list is still added to Ignored.
            foreach (var module in adoptedOnFile.PCDMISSettings.DisableFunctionalities)
            {
                this.IgnoredModules.Add(module);
                this.AvailableModules.Remove(module);
            }

            this.IsMachineTypeFromFile = true;
            // Reset after the setters above, since PcdmisMode's setter may have run checkIfDirty
            // against a half-updated state.
            this.IsDirty = false;
            this.IsFileOpened = true;
            this.OKCommand.RaiseCanExecuteChanged();
            return;
        }

        /// <summary>
        /// Clears the open-file state and the baseline. IsDirty is assigned last because setting
        /// PcdmisMode re-runs checkIfDirty while originalEnvFile is still set.
        /// </summary>
        public void CloseFile()
        {
            this.IsFileOpened = false;
            this.FileName = "";
            this.InterfaceInfo = new Controller();
            this.SensorInfo = new Sensor();
            this.PcdmisMode = "";
            this.originalEnvFile = null;
            this.IsDirty = false;
            this.StatusMessage = string.Empty;
        }

        /// <summary>
        /// Closes the file, then rereads the directory so added or removed files show, and leaves
        /// the status line empty.
        /// </summary>
        public void GoHome()
        {
            this.StatusMessage = string.Empty;
            this.CloseFile();
            this.ReadEnvironmentFileList();
            this.StatusMessage = string.Empty;
        }

        /// <summary>
        /// Builds a fresh configuration from the editor fields instead of editing the loaded one.
        /// It writes it to EnvironmentDirectory\FileName.json and makes it the new baseline.
        /// </summary>
        public void SaveFile()
        {
            PcdmisConfiguration tmpConfig = new PcdmisConfiguration();
            tmpConfig.HardwareSettings = new HardwareSettings();
            tmpConfig.PCDMISSettings = new PCDMISSettings() { LowerPcdmisLevel = this.PcdmisMode };

            tmpConfig.HardwareSettings.Controller = new Controller()
            {
                MSIInterface = this.InterfaceInfo.MSIInterface,
                DisplayController = this.InterfaceInfo.DisplayController,
                DisplayMachineType = this.InterfaceInfo.DisplayMachineType,
            };
            // The controller gets the chosen controller, machine type and databases through
            // updateItems before updateControllerMSIInterface walks its Items.
            tmpConfig.HardwareSettings.Controller.updateItems(
                this.InterfaceInfo.DisplayController,
                this.InterfaceInfo.DisplayMachineType,
                this.EnvJsonDatabases);
            tmpConfig.HardwareSettings.Sensor = new Sensor();
            // Only ticked sensors are written, by name.
            foreach (var tmp in this.Sensors)
            {
                if (tmp.IsSelected)
                {
                    tmpConfig.HardwareSettings.Sensor.Items.Add(new SensorItem() { Name = tmp.Name });
                }
            }

            foreach (var tmp in this.IgnoredModules)
            {
                tmpConfig.PCDMISSettings.DisableFunctionalities.Add(tmp);
            }

            // Update the MSI Interface by given current CMM type and sensors.
            this.updateControllerMSIInterface(tmpConfig);

            ConfigurationParser.writePcdmisConfigurationToJson(Path.Combine(AppSettings.EnvironmentDirectory, this.FileName + ".json"), tmpConfig);
            // The written configuration becomes the baseline, so checkIfDirty reports clean until
            // the next edit.
            this.originalEnvFile = new PcdmisConfiguration(tmpConfig);
            this.IsDirty = false;
        }

        /// <summary>
        /// Rebuilds FileList newest first by last write time (UTC), holding names without the .json
        /// suffix.
        /// </summary>
        public void ReadEnvironmentFileList()
        {
            // A missing directory is created with a full-control rule for "everyone" that
            // containers and files inherit. The list starts empty, since a new directory holds no
            // files.
            if (!Directory.Exists(AppSettings.EnvironmentDirectory))
            {
                Directory.CreateDirectory(AppSettings.EnvironmentDirectory);
                var info = Directory.GetAccessControl(AppSettings.EnvironmentDirectory);
                info.AddAccessRule(new FileSystemAccessRule(
                    "everyone",
                    FileSystemRights.FullControl,
                    InheritanceFlags.ObjectInherit | InheritanceFlags.ContainerInherit,
                    PropagationFlags.None,
                    AccessControlType.Allow));
                Directory.SetAccessControl(AppSettings.EnvironmentDirectory, info);
                this.FileList = new ObservableCollection<string>();
                return;
            }

            var info1 = new DirectoryInfo(AppSettings.EnvironmentDirectory);

            var files = info1.GetFiles().OrderByDescending(file => File.GetLastWriteTimeUtc(file.FullName));

            this.FileList = new ObservableCollection<string>();
            foreach (var tmp in files)
            {
                // The test ignores case, so "Lab.JSON" is kept and listed as "Lab": the last 5
                // characters, the length of ".json", are cut off.
                if (tmp.Extension.ToLower() != ".json")
                {
                    continue;
                }

                this.FileList.Add(tmp.Name.Substring(0, tmp.Name.Length - 5));
            }
        }

        /// <summary>
        /// Sets IsDirty by comparing the editor against originalEnvFile in this order: controller
        /// and ticked sensors, then mode, then ignored modules. The first difference found returns
        /// with IsDirty true.
        /// </summary>
        public void checkIfDirty()
        {
            //Check machine type, sensor, controller;
            if (this.originalEnvFile == null)
            {
                // With no baseline, either nothing is open (empty FileName, clean) or a new file
                // from createNewFile has not been saved yet (dirty).
                if (string.IsNullOrEmpty(this.FileName))
                {
                    this.IsDirty = false;
                    return;
                }

                this.IsDirty = true;
                return;
            }

            Sensor currSensors;
            if (this.originalEnvFile.HardwareSettings != null)
            {
                if (this.InterfaceInfo != null && this.Sensors != null)
                {
                    // Rebuilt from the ticked sensors, the same way SaveFile writes them, so it
                    // can be compared with the baseline's Sensor through CompareTo.
                    currSensors = new Sensor();
                    foreach (var tmp in this.Sensors)
                    {
                        if (tmp.IsSelected)
                        {
                            currSensors.Items.Add(new SensorItem { Name = tmp.Name });
                        }
                    }

                    if (this.InterfaceInfo.CompareTo(this.originalEnvFile.HardwareSettings.Controller) != 0 ||
                        currSensors.CompareTo(this.originalEnvFile.HardwareSettings.Sensor) != 0)
                    {
                        this.IsDirty = true;
                        return;
                    }
                }
                else if (this.InterfaceInfo == null || this.SensorInfo == null)
                {
                    this.IsDirty = true;
                    return;
                }
            }
            else if (this.InterfaceInfo != null || this.SensorInfo != null)
            {
                this.IsDirty = true;
                return;
            }

            // Hardware matched; the mode and module checks below can still turn the flag back on.
            this.IsDirty = false;
            if (this.originalEnvFile.PCDMISSettings != null)
            {
                // Check PCDMIS
                if (string.Compare(this.PcdmisMode, this.originalEnvFile.PCDMISSettings.LowerPcdmisLevel) != 0)
                {
                    this.IsDirty = true;
                    return;
                }

                // Check IgnoredModules
                if (this.IgnoredModules != null && this.originalEnvFile.PCDMISSettings.DisableFunctionalities != null)
                {
                    // Order counts: each ignored module must sit at the same index in the baseline
                    // list. Baseline [A,B] against current [B,A] fails at index 0, because IndexOf
                    // gives 1, so the editor is marked dirty.
                    if (this.IgnoredModules.Count == this.originalEnvFile.PCDMISSettings.DisableFunctionalities.Count)
                    {
                        for (int i = 0; i < this.IgnoredModules.Count; ++i)
                        {
                            if (this.originalEnvFile.PCDMISSettings.DisableFunctionalities.IndexOf(this.IgnoredModules[i]) != i)
                            {
                                this.IsDirty = true;
                                return;
                            }
                        }
                    }
                    else
                    {
                        this.IsDirty = true;
                        return;
                    }
                }
                else if ((this.DisableFunctionalties == null && this.originalEnvFile.PCDMISSettings.DisableFunctionalities != null) ||
                    (this.DisableFunctionalties != null && this.originalEnvFile.PCDMISSettings.DisableFunctionalities == null))
                {
                    this.IsDirty = true;
                    return;
                }
            }

            this.IsDirty = false;
            return;
        }

        public void clearDirtyFlag()
        {
            this.IsDirty = false;
        }

        /// <summary>
        /// Puts each name at index 0 in turn, so the last name given ends up first: [x.json,
        /// y.json] yields y, x, then the older entries. The extension length is taken from the
        /// first name and cut from every name.
        /// </summary>
        public void addToFileListHead(List<string> fileNames)
        {
            // Returns early so fileNames[0] is never read from an empty list.
            if (fileNames.Count == 0)
            {
                return;
            }

            int ExtensionLength = Path.GetExtension(fileNames[0]).Length;
            foreach (var tmp in fileNames)
            {
                this.FileList.Insert(0, tmp.Substring(0, tmp.Length - ExtensionLength));
            }
        }

        /// <summary>
        /// Sets up an unsaved environment with defaults: the first machine type the databases list,
        /// its first controller name, its working sensors with none ticked, mode "As Per License"
        /// and every functionality available. Both queries must return at least one entry for the
        /// [0] lookups.
        /// </summary>
        public void createNewFile(string newFileName)
        {
            // Defaulted settings
            // Reset view Model
            this.FileName = newFileName;

            this.InterfaceInfo = new Controller()
            {
                MachineTypes = this.EnvJsonDatabases.queryMachineTypes().ToObservableCollection(),
            };

            this.InterfaceInfo.DisplayMachineType = this.InterfaceInfo.MachineTypes[0];
            this.Sensors = this.getWorkingSensorsFromMachineType(this.InterfaceInfo.DisplayMachineType);
            this.InterfaceInfo.ControllerNames = this.EnvJsonDatabases.queryControllerNamesFromMachineType(this.InterfaceInfo.DisplayMachineType).ToObservableCollection();
            this.InterfaceInfo.DisplayController = this.InterfaceInfo.ControllerNames[0];

            this.PcdmisMode = "As Per License";

            this.IgnoredModules.Clear();

            this.AvailableModules.Clear();
            foreach (var module in this.DisableFunctionalties)
            {
                this.AvailableModules.Add(module);
            }

            // With no baseline and a FileName set, checkIfDirty keeps reporting dirty until
            // SaveFile writes the file.
            this.originalEnvFile = null;
            this.IsDirty = true;
            this.OKCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Both callers run this only when at least one sensor is ticked, so selectedSensors[0]
        /// exists.
        /// </summary>
        private void updateControllerNamesOfMachineFromSelectedSensors()
        {
            var selectedSensors = this.Sensors.Where(item => item.IsSelected).ToList();
            var selectedSensorNames = selectedSensors.Select(item => item.Name).ToList();
            var tmp = this.EnvJsonDatabases.areMutuallyExclusiveSensorsInclude(selectedSensorNames);

            // For mutually exclusive sensors, the controller list and choice are cleared and the
            // status line names the conflicting sensors joined by commas. For example, A and B
            // give "A,B" once the trailing comma is trimmed.
            if (tmp.Item1)
            {
                this.InterfaceInfo.ControllerNames.Clear();
                this.InterfaceInfo.DisplayController = string.Empty;
                string tmpName = string.Empty;
                foreach (var item in tmp.Item2)
                {
                    tmpName += item;
                    tmpName += ",";
                }

                tmpName = tmpName.TrimEnd(',');
                this.StatusMessage = string.Format(LanguageManager.Instance["MutualExclusiveSensorsSelected"], tmpName);

                return;
            }

            this.StatusMessage = string.Empty;

            // The result is the intersection of the controllers each ticked sensor supports, kept
            // in the first sensor's order. If S1 gives [C1,C2,C3] and S2 gives [C2,C3,C4], the
            // result is [C2,C3].
            List<string> workingControllerNames = new List<string>();
            foreach (var tmpSensor in selectedSensors)
            {
                var controllerNames = this.EnvJsonDatabases.queryControllerNamesOfMachineTypeFromSensorName(this.InterfaceInfo.DisplayMachineType, tmpSensor.Name, this.ShowGarrolorIntefaceOnly);

                // The first sensor seeds the list; each later sensor keeps only the names also in
                // its own result.
                if (ReferenceEquals(tmpSensor, selectedSensors[0]))
                {
                    workingControllerNames.AddRange(controllerNames);
                }
                else
                {
                    List<string> tmpNames = new List<string>();
                    foreach (var controller in controllerNames)
                    {
                        if (workingControllerNames.Contains(controller))
                        {
                            tmpNames.Add(controller);
                        }
                    }

                    workingControllerNames = tmpNames;
                }
            }

            this.InterfaceInfo.ControllerNames = workingControllerNames.ToObservableCollection();
        }

        /// <summary>
        /// Recomputes controller names from the ticked sensors, or from the machine type when none
        /// is ticked. It then picks the first name if no controller is chosen and the list is not
        /// empty. After the mutual-exclusion case the list is empty, so nothing is picked.
        /// </summary>
        public void updateControllerNamesBasedOnSensorSelections()
        {
            if (this.Sensors.Any(sensor => sensor.IsSelected))
            {
                this.updateControllerNamesOfMachineFromSelectedSensors();
            }
            else
            {
                this.updateControllerNamesFromSelectedMachineType();
            }

            if (string.IsNullOrEmpty(this.InterfaceInfo.DisplayController) && this.InterfaceInfo.ControllerNames.Count > 0)
            {
                this.InterfaceInfo.DisplayController = this.InterfaceInfo.ControllerNames[0];
            }

            // Lets the OK command re-evaluate whether it can execute after the controller changes.
            this.OKCommand.RaiseCanExecuteChanged();
        }

        private void updateControllerNamesFromSelectedMachineType()
        {
            this.InterfaceInfo.ControllerNames = this.getControllerNamesFromMachineType(this.InterfaceInfo.DisplayMachineType);
        }

        /// <summary>
        /// Returns fresh SensorInfo entries, none selected, one per name the database gives for the
        /// machine type; callers set the selections afterwards.
        /// </summary>
        public ObservableCollection<SensorInfo> getWorkingSensorsFromMachineType(string machineType)
        {
            var tmpSensors = new ObservableCollection<SensorInfo>();
            var tmpSensorNames = this.EnvJsonDatabases.queryWorkingSensorNamesForMachineType(machineType);

            foreach (var tmpSensor in tmpSensorNames)
            {
                tmpSensors.Add(new SensorInfo() { IsSelected = false, Name = tmpSensor });
            }

            return tmpSensors;
        }

        /// <summary>
        /// ShowGarrolorIntefaceOnly selects which of the two database queries supplies the names.
        /// </summary>
        public ObservableCollection<string> getControllerNamesFromMachineType(string machineType)
        {
            return (ShowGarrolorIntefaceOnly ? this.EnvJsonDatabases.queryGarrolorOnlyControllerNamesFromMachineType(machineType) : this.EnvJsonDatabases.queryControllerNamesFromMachineType(machineType)).ToObservableCollection();
        }

        /// <summary>
        /// Fills a controller taken from a file with the machine type list and the controller names
        /// the editor needs; a null controller is left alone. The machine type read first is
        /// assigned back after the list is filled, so the file's value is the one left selected.
        /// </summary>
        private void completeInterfaceInfo(Controller interfaces)
        {
            if (null == interfaces)
            {
                return;
            }

            string curMachineType = interfaces.DisplayMachineType;
            foreach (var item in this.EnvJsonDatabases.queryMachineTypes())
            {
                interfaces.MachineTypes.Add(item);
            }

            interfaces.DisplayMachineType = curMachineType;
            if (this.Sensors.Any(item => item.IsSelected))
            {
                this.updateControllerNamesOfMachineFromSelectedSensors();
            }
            else
            {
                this.updateControllerNamesFromSelectedMachineType();
            }

            return;
        }

        /// <summary>
        /// Sets MSIInterface from the saved controller items and sensors. Any item of Type
        /// "Vision", or any sensor named HP-OW, HP-C-V or HP-C-T, gives "" when the controller is
        /// offline and "HexMSI" otherwise. With none of these, MSIInterface stays null.
        /// </summary>
        private void updateControllerMSIInterface(PcdmisConfiguration config)
        {
            config.HardwareSettings.Controller.MSIInterface = null;
            foreach (var controllerItem in config.HardwareSettings.Controller.Items)
            {
                if (controllerItem.Type == "Vision")
                {
                    config.HardwareSettings.Controller.MSIInterface = config.HardwareSettings.Controller.isOffline() ? "" : "HexMSI";
                    return;
                }
            }

            foreach (var sensorItem in config.HardwareSettings.Sensor.Items)
            {
                if ((sensorItem.Name == "HP-OW") || (sensorItem.Name == "HP-C-V") || (sensorItem.Name == "HP-C-T"))
                {
                    config.HardwareSettings.Controller.MSIInterface = config.HardwareSettings.Controller.isOffline() ? "" : "HexMSI";
                    return;
                }
            }
        }
    }
}
