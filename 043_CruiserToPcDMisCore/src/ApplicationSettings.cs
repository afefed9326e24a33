using System;
using System.IO;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using CommonResources.Properties;

namespace CruiserToPcDMis.Core
{
    /// <summary>
    /// All settings are static, so the object from CurrentState carries no data of its own;
    /// _instance only gives the JSON calls an object to work on.
    /// </summary>
    public class ApplicationSettings
    {
        private static ApplicationSettings _instance;

        // customer properties name
        /// <summary>
        ///<para>
        ///This is the version of the settings
        ///</para>
        /// </summary>
        [JsonProperty]
        public static double SettingsVersion { get; private set; }

        /// <summary>
        ///<para>
        ///Implementation of close Client automatically
        ///</para>
        /// </summary>
        [JsonProperty]
        public static Boolean ClientAutoClose { get; set; }

        /// <summary>
        ///<para>
        ///Stores which theme is active
        ///</para>
        /// </summary>
        [JsonProperty("activeTheme"), JsonConverter(typeof(StringEnumConverter))]
        public static ThemeTypeEnum ActiveTheme { get; set; }

        /// <summary>
        ///<para>
        ///Stores which language is active
        ///</para>
        /// </summary>
        [JsonProperty("activeLanguage"), JsonConverter(typeof(StringEnumConverter))]
        public static LanguageTypeEnum ActiveLanguage { get; set; }

        /// <summary>
        /// Has to be set before SetDefault, otherwise the default folder becomes just "\Files\".
        /// </summary>
        public static string ActivePathFolderRoot;
        public static string ActiveConfigurationPathFolder = ""; // this is the folder where the configuration file resides

        /// <summary>
        ///<para>
        ///Stores the active path
        ///</para>
        /// </summary>
        [JsonProperty]
        public static string ActivePathFolder
        {
            get
            {
                return activePathFolder;
            }
            set
            {
                // InitPathNames runs only when the value changes, and it overwrites both derived
                // path names.
                if (value != activePathFolder )
                {
                    activePathFolder = value;
                    InitPathNames();
                }
            }
        }
        private static string activePathFolder;
        
        [JsonProperty]
        public static string ActiveMetilPathName { get; set; }

        [JsonProperty]
        public static string ActiveAnalysisPathName { get; set; }

        /// <summary>
        ///<para>
        ///Implementation of execute select client as soon as possible
        ///</para>
        /// </summary>
        [JsonProperty]
        public static Boolean ClientAsSoonAsPossible { get; set; }

        /// <summary>
        ///<para>
        ///Stores the location of PcDmis executable
        ///</para>
        /// </summary>
        [JsonProperty]
        public static string PcDmisExecutablePathFolder { get; set; }

        /// <summary>
        ///<para>
        ///Implementation of Add measure in each select client
        ///</para>
        /// </summary>
        [JsonProperty]
        public static Boolean ClientAddIfDisabled { get; set; }

        /// <summary>
        ///<para>
        ///true if we want to focus on measures, false on attachments
        ///</para>
        /// </summary>
        [JsonProperty]
        public static bool SwitchToSummaryMode { get; set; }

        //Backup copies, restored in case the user cancels
        private static bool ClientAsSoonAsPossibleCopy { get; set; }
        private static bool ClientAutoCloseCopy { get; set; }
        private static ThemeTypeEnum ActiveThemeCopy { get; set; }
        private static LanguageTypeEnum ActiveLanguageCopy { get; set; }
        private static string ActivePathFolderCopy { get; set; }
        private static string ActiveMetilPathNameCopy { get; set; }
        private static string ActiveAnalysisPathNameCopy { get; set; }
        private static string PcDmisExecutablePathFolderCopy { get; set; }
        private static Boolean ClientAddIfDisabledCopy { get; set; }
        private static bool SwitchToSummaryModeCopy { get; set; }

        public ApplicationSettings()
        {

        }

        #region Properties
        public static readonly string InfoFileName = "CruiserToPcdmis.json";
        #endregion

        /// <summary>
        /// Assigns ActivePathFolder through its setter, so InitPathNames may already run there. The
        /// explicit call covers the case where the folder did not change.
        /// </summary>
        public static void SetDefault()
        {
            SettingsVersion = 1.0;
            ClientAutoClose = false;
            ClientAsSoonAsPossible = false;
            ClientAddIfDisabled = false;
            ActiveTheme = ThemeTypeEnum.THEME_NONE;
            ActiveLanguage = LanguageTypeEnum.LANG_NONE;
            // For example, a root of "C:\App" gives "C:\App\Files\".
            ActivePathFolder = ActivePathFolderRoot + @"\Files\";
            InitPathNames();
            PcDmisExecutablePathFolder = "";
            SwitchToSummaryMode = true;

        }

        public static void InitPathNames()
        {
            // Both derived paths are reset to the active folder, discarding any loaded or user-set
            // values.
            ActiveMetilPathName = ActivePathFolder;
            ActiveAnalysisPathName = ActivePathFolder;
           
        }

        public static ApplicationSettings CurrentState
        {
            get
            {
                return _instance ?? (_instance = new ApplicationSettings());
            }
        }

        public static Boolean WriteApplicationInfo()
        {
            // Returns false without writing when the folder is missing, including while
            // ActiveConfigurationPathFolder is still "".
            if (!System.IO.Directory.Exists(ActiveConfigurationPathFolder))
                return false;
            
            string configFilePath = ActiveConfigurationPathFolder +"\\"+InfoFileName;
            bool success = false;

            try
            {
                // Serializes the CurrentState object; whether the static properties appear in the
                // JSON depends on how Newtonsoft.Json handles static members.
                string json = JsonConvert.SerializeObject(CurrentState); 
                File.WriteAllText(configFilePath, json);
                success = true;
            }
            catch 
            {
                success = false;
            }
            
            return success;
        }

        public static bool ReadApplicationInfo(string path)
        {
            // SetDefault runs only when the folder is missing, but the folder is assigned either
            // way.
            if (!System.IO.Directory.Exists(path))
                SetDefault(); //if the location is outside the application folder, the configuration files might not be there - use default settings

            ActivePathFolder = path; // no file, load the folder anyway. Inside the setter, InitPathNames is invoked.
            // Needed when the path equals the current folder, because the setter then skips
            // InitPathNames.
            InitPathNames();

            return true;
        }

        public static bool ReadApplicationInfo()
        {
            if (!System.IO.Directory.Exists(ActiveConfigurationPathFolder))
                return false;

            Boolean rc = false;
            string configFilePath = ActiveConfigurationPathFolder + "\\" + InfoFileName;
            if (configFilePath.Length != 0)
            {
                
                if (File.Exists(configFilePath))
                {
                    // Replaces the singleton with the deserialized object. A malformed file throws
                    // out of this method, because no try block surrounds it.
                    _instance =  JsonConvert.DeserializeObject<ApplicationSettings>(File.ReadAllText(configFilePath));
                    // Derived paths are rebuilt from the folder, so any values for them in the
                    // file are not kept.
                    InitPathNames();             
                    rc = true;
                }
                else
                {
                    //this is the first time the application is running - set up the configuration file name to the correct location
                    SetDefault();
                    // The write result is ignored; this path still reports success.
                    WriteApplicationInfo();
                    rc = true;
                }
            }

            return rc;
        }

        public static void ApplyApplicationInfo()
        {
            WriteApplicationInfo();
        }

        /// <summary>
        /// Compares against the copies from MakeBackUpCopy, so that must be called before the user
        /// edits settings, or the comparison uses the default values.
        /// </summary>
        public static Boolean DoChangesNeedLanguageChange()
        {
            if (ActiveLanguage != ActiveLanguageCopy)
                return true;

            return false;
        }

        public static Boolean DoChangesNeedThemeChange()
        {
            if (ActiveTheme != ActiveThemeCopy)
                return true;

            return false;
        }

        public static Boolean DoChangesNeedFilesReload()
        {
            if (ActivePathFolder != ActivePathFolderCopy)
                return true;

            return false;
        }

        public static void DiscardApplicationInfo()
        {
            RestoreFromBackUpCopy();
        }

        private static void RestoreFromBackUpCopy()
        {
            //restores the values backups
            ClientAsSoonAsPossible = ClientAsSoonAsPossibleCopy;
            ClientAddIfDisabled = ClientAddIfDisabledCopy;
            ClientAutoClose= ClientAutoCloseCopy;
            ActiveTheme = ActiveThemeCopy;
            ActiveLanguage = ActiveLanguageCopy;
            // Restored before the two path names, because the setter may call InitPathNames and
            // overwrite them; the backed-up names are then put back.
            ActivePathFolder = ActivePathFolderCopy;
            ActiveMetilPathName = ActiveMetilPathNameCopy;
            ActiveAnalysisPathName = ActiveAnalysisPathNameCopy;
            PcDmisExecutablePathFolder = PcDmisExecutablePathFolderCopy;
            SwitchToSummaryMode = SwitchToSummaryModeCopy;
        }

        /// <summary>
        /// Does not copy SettingsVersion, so a discard never restores it.
        /// </summary>
        public static void MakeBackUpCopy()
        {
            ClientAsSoonAsPossibleCopy = ClientAsSoonAsPossible;
            ClientAddIfDisabledCopy = ClientAddIfDisabled;
            ClientAutoCloseCopy = ClientAutoClose;
            ActiveThemeCopy = ActiveTheme;
            ActiveLanguageCopy = ActiveLanguage;
            ActivePathFolderCopy = ActivePathFolder;
            ActiveMetilPathNameCopy = ActiveMetilPathName;
            ActiveAnalysisPathNameCopy = ActiveAnalysisPathName;
            PcDmisExecutablePathFolderCopy = PcDmisExecutablePathFolder;
            SwitchToSummaryModeCopy = SwitchToSummaryMode;
        }

    }    
}
