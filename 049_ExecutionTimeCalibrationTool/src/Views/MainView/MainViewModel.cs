/*
 * View model for the calibration window, holding the user's choices, the probe list read from the
 * host and progress state in properties stored through ViewModelBase Get/Set. The constructor
 * builds the settings folder under the hidden data path and the calibration folder under the
 * visible data path, creates the settings folder and restores the last choices from Settings.xml
 * when that file exists. saveSettings copies the choices back into
 * Settings.CalibrationWindowSettings and serializes the whole settings object to the same file.
 * The two probe selections announce each other on change, so bindings on both combo boxes refresh
 * together.
 */
using ExecutionTimeCalibrationTool.Core;
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Services;
using System.Collections.Generic;
using System.IO;

namespace ExecutionTimeCalibrationTool.Views.MainView
{
    public class MainViewModel : ViewModelBase
    {
        private const string settingsXmlFileName = "Settings.xml";
        /// <summary>
        /// These initial values are overwritten in the constructor, so only the combined paths
        /// built there are used.
        /// </summary>
        private string settingsXmlFileFolder = @"C:\ProgramData\Garrolor\PC-DMIS\2024.2\Execution Time";
        private string calibrationFileFolder = @"C:\Users\Public\Documents\Garrolor\PC-DMIS\2024.2\Execution Time";
        private const string companyName = "Garrolor";
        private const string productName = "PC-DMIS";
        private const string productVersion = "2024.2";
        private const string moduleName = "Execution Time";

        /// <summary>
        /// Take user selected path from this variable before writing path into calib routine.
        /// </summary>
        public string CalibrationFileFolder { get { return calibrationFileFolder; } }

        /// <summary>
        /// If use_tool_changer is true.
        /// </summary>
        public bool UseToolChanger
        {
            get => Get<bool>();
            set
            {
                // Only when Set reports a change are both probe properties announced, since their
                // checks depend on whether the tool changer is used.
                if (Set(value))
                {
                    RaisePropertyChanged(nameof(SelectedProbeName));
                    RaisePropertyChanged(nameof(SelectedProbeNameForToolChanger));
                }
            }
        }

        /// <summary>
        /// If process is working in progress.
        /// </summary>
        public bool WorkingInProgress
        {
            get => Get<bool>();
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Working progress 1 to 100.
        /// </summary>
        public int ProgressValue
        {
            get => Get<int>();
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Max progress value is always 100. Currently no way to know the actual total.
        /// </summary>
        public int MaxProgressValue
        {
            get => Get<int>();
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// ResultFileName is set by user and names the generated calibration routine.
        /// </summary>
        public string ResultFileName
        {
            get => Get<string>();
            set
            {
                Set(value);
            }
        }

        public ExecutionTimeSettings Settings
        {
            get => Get<ExecutionTimeSettings>();
            set
            {
                Set(value);
            }
        }

        public bool FastProbeOn
        {
            get => Get<bool>();
            set
            {
                Set(value);
            }
        }

        public List<Vector> UsedTipVectors
        {
            // A new list is built on every read, so a caller that changes it does not affect later
            // reads; the five vectors are the tip directions passed to probe verification.
            get => new List<Vector>
            {
                new Vector(0, -1, 0), new Vector(-1, 0, 0), new Vector(1, 0, 0), new Vector(0, 1, 0), new Vector(0, 0, 1)
            };
        }

        public List<string> FoundProbeList
        {
            get => Get<List<string>>();
            set
            {
                Set(value);
            }
        }

        public string DefaultMeasurementRoutineFolder
        {
            get => Get<string>();
            set
            {
                Set(value);
            }
        }

        public string SelectedProbeName
        {
            get => Get<string>();
            set
            {
                // Announcing the partner property lets the other combo box's binding refresh when
                // this name changes.
                Set(value);
                RaisePropertyChanged(nameof(SelectedProbeNameForToolChanger));
            }
        }

        public string SelectedProbeNameForToolChanger
        {
            get => Get<string>();
            set
            {
                // Mirrors SelectedProbeName: each change announces the main probe as well.
                Set(value);
                RaisePropertyChanged(nameof(SelectedProbeName));
            }
        }

        public MainViewModel()
            : base()
        {
            // The result is, for example, <hidden data path>\Garrolor\PC-DMIS\2024.2\Execution
            // Time.
            settingsXmlFileFolder = Path.Combine(WindowsPathService.GetSystemHiddenDataPath(), companyName, productName, productVersion, moduleName);
            // Settings live under the hidden data path and calibration files under the visible
            // one, both ending in the same company, product, version and module folders.
            calibrationFileFolder = Path.Combine(WindowsPathService.GetSystemVisibleDataPath(), companyName, productName, productVersion, moduleName);
            FoundProbeList = new List<string>();

            // The settings folder is created even when no settings exist yet.
            if (!Directory.Exists(settingsXmlFileFolder))
                Directory.CreateDirectory(settingsXmlFileFolder);

            string settingsXmlFileTotalPath = Path.Combine(settingsXmlFileFolder, settingsXmlFileName);
            if (File.Exists(settingsXmlFileTotalPath))
            {
                Settings = ExecutionTimeSettings.Deserialize(settingsXmlFileTotalPath);
                // Without a CalibrationWindowSettings section a new one is made and only the
                // default file name is set.
                if (Settings.CalibrationWindowSettings != null)
                {
                    // UseToolChanger is restored before the tool changer probe name, and each
                    // probe assignment announces its partner property.
                    ResultFileName = Settings.CalibrationWindowSettings.ResultFileName;
                    SelectedProbeName = Settings.CalibrationWindowSettings.MainProbeName;
                    UseToolChanger = Settings.CalibrationWindowSettings.UseToolChanger;
                    SelectedProbeNameForToolChanger = Settings.CalibrationWindowSettings.SlaveProbeName;
                    FastProbeOn = Settings.CalibrationWindowSettings.FastProbeOn;
                }
                else
                {
                    // saveSettings writes into this section, so it is created here when the file
                    // lacked it.
                    Settings.CalibrationWindowSettings = new CalibrationWindowSettings();
                    ResultFileName = "My Machine Time Calibration";
                }
            }
            else
            {
                // A first run starts from default settings and the default result name, leaving
                // both probe names null here.
                Settings = new ExecutionTimeSettings();
                ResultFileName = "My Machine Time Calibration";
            }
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
        /// Called at the start of Calibrate and on Close; it writes into
        /// Settings.CalibrationWindowSettings, which the constructor sets whenever a settings file
        /// was read.
        /// </summary>
        public void saveSettings()
        {
            // The folder is checked again because it may have been removed since the constructor
            // ran.
            if (!Directory.Exists(settingsXmlFileFolder))
                Directory.CreateDirectory(settingsXmlFileFolder);

            Settings.CalibrationWindowSettings.MainProbeName = SelectedProbeName;
            Settings.CalibrationWindowSettings.SlaveProbeName = SelectedProbeNameForToolChanger;
            Settings.CalibrationWindowSettings.UseToolChanger = UseToolChanger;
            Settings.CalibrationWindowSettings.ResultFileName = ResultFileName;
            Settings.CalibrationWindowSettings.FastProbeOn = FastProbeOn;
            // The whole settings object is written, so values this window does not edit are saved
            // back unchanged.
            Settings.Serialize(Path.Combine(settingsXmlFileFolder, settingsXmlFileName));
        }
    }
}
