/*
 * Wraps one PCDLRN application instance and its current part program for the rest of the
 * dispatcher. CreatePCDApp either attaches to the instance returned by GetPCDApp or starts an
 * offline one. When it starts one itself, it records three registry options, turns them off and
 * restarts if any was on, then copies the language and theme into fields. The program, its
 * PartPrograms collection and its Commands live in fields that the create, open and initialize
 * methods fill and that the command, alignment and settings methods read, so one of those must run
 * first. runTimeCreated decides whether QuitApplication and RestoreRegistryOptions act on the
 * application at all.
 */
using System.IO;
using System.Xml;
using CruiserToPcDMis.Core;
using static PcDmisDispatcher.SharedUtilities.SharedUtilitiesClass;

namespace PcDmisDispatcher.SharedUtilities
{
    public class CommonSharedUtilities : SharedUtilitiesClass
    {
        #region PrivateParameters
        /// <summary>
        /// Set by CreatePCDApp and refreshed from GetPCDApp by most public methods; cleared by
        /// QuitApplication and ReleasePcdApp.
        /// </summary>
        private PCDLRN.Application pcDmisApp;
        private PCDLRN.PartPrograms? pcDmisPrgs;
        private PCDLRN.PartProgram pcDmisPrg;
        private PCDLRN.Commands pcDmisCommands;
        /// <summary>
        /// Keeps its default unless SetThemeFromApplication finds a theme element in the user's
        /// Settings.xml.
        /// </summary>
        private ThemeTypeEnum pcDmisBasedThemeType;
        private LanguageTypeEnum pcDmisBasedLanguageType;
        /// <summary>
        /// Values read by the Disable methods before they write false, kept so
        /// RestoreRegistryOptions can write them back.
        /// </summary>
        private bool homePageRegistrySetting = false;
        private bool startupDialogRegistrySetting = false;
        private bool fixtureServicesRegistrySetting = false;
        /// <summary>
        /// True when this class started the application rather than attaching to one; only then
        /// does QuitApplication call Quit and RestoreRegistryOptions write the registry.
        /// </summary>
        private bool runTimeCreated = true;
        /// <summary>
        /// Set only by InitializeActiveProgram, from the active program's units; false until then.
        /// </summary>
        private bool isInch;
        /// <summary>
        /// Program setting saved by InitializePcdmisSettings before it is forced to 0, and written
        /// back by RestorePcdmisSettings.
        /// </summary>
        private int minusTolerancesShowNegative;
        #endregion

        #region PublicParameters
        public ThemeTypeEnum PcDmisBasedThemeType { get => pcDmisBasedThemeType; set => pcDmisBasedThemeType = value; }
        public LanguageTypeEnum PcDmisBasedLanguageType { get => pcDmisBasedLanguageType; set => pcDmisBasedLanguageType = value; }
        public PCDLRN.PartProgram? PcDmisPrg { get => pcDmisPrg; set => pcDmisPrg = value; }
        public PCDLRN.Commands PcDmisCommands { get => pcDmisCommands; set => pcDmisCommands = value; }
        public bool IsInch => isInch;
        #endregion

        #region PublicMethods

        /// <summary>
        /// Runs last in CreatePCDApp, so the configuration folder is set only once an application
        /// exists.
        /// </summary>
        private void SetConfigurationFilePath()
        {
            // Points the shared configuration folder at the all-users application data path under
            // Garrolor\PC-DMIS.
            ApplicationSettings.ActiveConfigurationPathFolder = GarrolorPath.GetSystemHiddenDefaultDataPath();
        }
        /// <summary>
        /// Looks for a file beside the program with the same base name and a .CAD extension, e.g.
        /// Parts\bracket.PRG leads to Parts\bracket.CAD; false when no program is held.
        /// </summary>
        public bool containsCAD()
        {
            if (pcDmisPrg is null)
            {
                return false;
            }
            string name = pcDmisPrg.FullName;
            return Path.Exists(Path.Combine(Path.GetDirectoryName(name), Path.GetFileNameWithoutExtension(name) + ".CAD"));
        }

        /// <summary>
        /// Language ids with no case here fall back to English (LANG_ENG).
        /// </summary>
        private void SetLanguageFromApplication()
        {
            if (pcDmisApp is null)
            {
                pcDmisBasedLanguageType = LanguageTypeEnum.LANG_ENG;
            }
            // Several regional ids share one value: French, Swiss French and Canadian French give
            // LANG_FRN, the three Italian ids give LANG_ITA, and Spanish and Mexican Spanish give
            // LANG_SPN.
            switch (pcDmisApp.CurrentLanguage)
            {
                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_FRENCH:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_FRN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_ITALIAN_ITALY:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_ITA;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_CHINESE_SIMPLIFIED:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_CHN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_JAPANESE:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_JPN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_ITALIAN_SWITZERLAND:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_ITA;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_SPANISH:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_SPN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_RUSSIAN:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_RUS;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_PORTUGUESE_BRAZIL:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_PRT;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_GERMAN:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_GRM;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_FRENCH_SWITZERLAND:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_FRN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_FRENCH_CANADIAN:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_FRN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_CHINESE_TRADITIONAL:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_TWN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_SPANISH_MEXICO:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_SPN;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_POLISH:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_POL;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_KOREAN:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_KOR;
                    break;

                case PCDLRN.Enum_Language_Type.LANGUAGE_TYPE_ITALIAN:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_ITA;
                    break;

                default:
                    pcDmisBasedLanguageType = LanguageTypeEnum.LANG_ENG;
                    break;
            }
        }

        /// <summary>
        /// Reads Settings.xml from the PCDMISUniversalSettings folder under the application's
        /// current user directory; the theme field is left unchanged when the folder, the file or a
        /// theme element is missing.
        /// </summary>
        private void SetThemeFromApplication()
        {
            if (pcDmisApp is null)
            {
                return;
            }
            DirectoryInfo directory = new DirectoryInfo(pcDmisApp.CurrentUserDirectory + @"PCDMISUniversalSettings\");
            if (directory.Exists)
            {
                string file = "";
                // Scans the folder listing for the exact name Settings.xml and stops at the first
                // match; an empty path afterwards means the file was not found.
                foreach (var fileInfo in directory.GetFiles())
                {
                    if (fileInfo.Name == "Settings.xml")
                    {
                        try
                        {
                            file = fileInfo.FullName;
                        }
                        catch (FileNotFoundException)
                        {
                        }
                        break;
                    }
                }
                if (file.Length > 0)
                {
                    using (XmlReader reader = XmlReader.Create(file))
                    {
                        // Every theme start element is read, so when several exist the last one
                        // decides.
                        while (reader.Read())
                        {
                            if (reader.IsStartElement())
                            {
                                if (reader.Name.ToString() == "theme")
                                {
                                    // Only the text Light, compared ignoring case, selects the
                                    // light theme; any other text, including empty, selects dark.
                                    if (reader.ReadString().Equals("Light", StringComparison.CurrentCultureIgnoreCase))
                                    {
                                        pcDmisBasedThemeType = ThemeTypeEnum.THEME_LIGHT;
                                    } else
                                    {
                                        pcDmisBasedThemeType = ThemeTypeEnum.THEME_DARK;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the value from before the write so the caller can restore it; a missing value
        /// reads as false.
        /// </summary>
        private bool DisableHomePageRegistryOption()
        {
            string homePageKey = "Option";
            string homePageValue = "ShowHomePage";
            bool homePageSettingValue = pcDmisApp.GetRegistryBool(homePageKey, homePageValue, false);
            pcDmisApp.WriteRegistryBool(homePageKey, homePageValue, false, false);
            return homePageSettingValue;
        }
        /// <summary>
        /// Writes back the value captured by DisableHomePageRegistryOption, through
        /// RestoreRegistryOptions.
        /// </summary>
        private void RestoreHomePageRegistryOption(bool toRestore)
        {
            string homePageKey = "Option";
            string homePageValue = "ShowHomePage";
            pcDmisApp.WriteRegistryBool(homePageKey, homePageValue, toRestore, toRestore);
        }
        /// <summary>
        /// Same read-then-clear pattern as the home page option, on ShowStartupDialog.
        /// </summary>
        private bool DisableStartupDialogRegistryOption()
        {
            string startupDialogKey = "Option";
            string startupDialogValue = "ShowStartupDialog";
            bool startupDialogSettingValue = pcDmisApp.GetRegistryBool(startupDialogKey, startupDialogValue, false);
            pcDmisApp.WriteRegistryBool(startupDialogKey, startupDialogValue, false, false);
            return startupDialogSettingValue;
        }
        private void RestoreStartupDialogRegistryOption(bool toRestore)
        {
            string startupDialogKey = "Option";
            string startupDialogValue = "ShowStartupDialog";
            pcDmisApp.WriteRegistryBool(startupDialogKey, startupDialogValue, toRestore, toRestore);
        }
        /// <summary>
        /// Same read-then-clear pattern, on the Enable Fixture Services value under the
        /// SystemFiveDcc key.
        /// </summary>
        private bool DisableFixtureServicesRegistryOption()
        {
            string fixtureServicesKey = "SystemFiveDcc";
            string fixtureServicesValue = "Enable Fixture Services";
            bool fixtureServicesSettingValue = pcDmisApp.GetRegistryBool(fixtureServicesKey, fixtureServicesValue, false);
            pcDmisApp.WriteRegistryBool(fixtureServicesKey, fixtureServicesValue, false, false);
            return fixtureServicesSettingValue;
        }
        private void RestoreFixtureServicesRegistryOption(bool toRestore)
        {
            string fixtureServicesKey = "SystemFiveDcc";
            string fixtureServicesValue = "Enable Fixture Services";
            pcDmisApp.WriteRegistryBool(fixtureServicesKey, fixtureServicesValue, toRestore, toRestore);
        }
        /// <summary>
        /// Reads and clears the same ShowStartupDialog option as DisableStartupDialogRegistryOption
        /// and returns its prior value.
        /// </summary>
        private bool GetUserPartProgramDirectory()
        {
            string key = "Option";
            string value = "ShowStartupDialog";
            bool settingValue = pcDmisApp.GetRegistryBool(key, value, false);
            pcDmisApp.WriteRegistryBool(key, value, false, false);
            return settingValue;
        }

        /// <summary>
        /// Assigns Visible only when it differs from the requested state, so repeated calls leave
        /// the application alone.
        /// </summary>
        public void SetApplicationVisible(bool isVisible)
        {
            if (isVisible != pcDmisApp.Visible)
            {
                pcDmisApp.Visible = isVisible;
            }
        }

        /// <summary>
        /// Returns null when GetPCDApp finds nothing and StartPCDMIS also returns null; the setup
        /// steps are then skipped.
        /// </summary>
        public PCDLRN.Application CreatePCDApp(bool isVisible = false)
        {
            // An instance from GetPCDApp counts as not started here: its registry options are left
            // alone and QuitApplication will not close it.
            pcDmisApp = this.GetPCDApp();

            if (pcDmisApp is null)
            {
                pcDmisApp = StartPCDMIS(true, OpeningMode.OFFLINE);
                runTimeCreated = true;
            }
            else
            {
                runTimeCreated = false;
            }

            if (!(pcDmisApp is null))
            {
                // disable startup dialog and homepage
                if (runTimeCreated)
                {
                    DisableRegistryOptions();
                    // If any of the three options was on, the instance is quit and started again
                    // now that the options hold false; when all were already false, the first
                    // instance is kept.
                    if (homePageRegistrySetting || startupDialogRegistrySetting || fixtureServicesRegistrySetting)
                    {
                        // QuitApplication sees runTimeCreated true here, so it calls Quit and
                        // clears the program fields before the restart.
                        QuitApplication();
                        pcDmisApp = StartPCDMIS(true, OpeningMode.OFFLINE);
                        runTimeCreated = true;
                    }
                }

                // Language, theme, visibility and configuration path are applied to attached and
                // started instances alike.
                SetLanguageFromApplication();
                SetThemeFromApplication();
                SetApplicationVisible(isVisible);
                SetConfigurationFilePath();
            }
            return pcDmisApp;
        }

        /// <summary>
        /// Each call overwrites the saved fields with what it reads, so a second call would save
        /// the false just written.
        /// </summary>
        private void DisableRegistryOptions()
        {
            homePageRegistrySetting = DisableHomePageRegistryOption();
            startupDialogRegistrySetting = DisableStartupDialogRegistryOption();
            fixtureServicesRegistrySetting = DisableFixtureServicesRegistryOption();
        }

        /// <summary>
        /// Must run before QuitApplication or ReleasePcdApp, since those clear pcDmisApp and the
        /// writes need it; for an attached instance it does nothing.
        /// </summary>
        public void RestoreRegistryOptions()
        {
            if (runTimeCreated)
            {
                RestoreHomePageRegistryOption(homePageRegistrySetting);
                RestoreStartupDialogRegistryOption(startupDialogRegistrySetting);
                RestoreFixtureServicesRegistryOption(fixtureServicesRegistrySetting);
            }
        }

        /// <summary>
        /// UserExit is set even on an attached instance, but only a started instance is quit and
        /// followed by VerifyPCDMISClosed, with the field already nulled.
        /// </summary>
        public void QuitApplication()
        {
            if (!(pcDmisApp is null))
            {
                pcDmisApp.UserExit = true;
                if (runTimeCreated)
                {
                    pcDmisApp.Quit();
                    pcDmisApp = null;
                    VerifyPCDMISClosed();
                }
                pcDmisApp = null;
            }
            pcDmisPrgs = null;
            pcDmisPrg = null;
            pcDmisCommands = null;
            // All COM references are dropped first so the forced collection can release their
            // wrappers.
            GC.Collect();
        }

        /// <summary>
        /// Returns an empty string rather than null when no application is held.
        /// </summary>
        public string GetPcDmisAppPathFolder()
        {
            if (pcDmisApp is null)
            {
                return "";
            }
            else
            {
                return pcDmisApp.Path;
            }
        }

        /// <summary>
        /// Any exception, including one from a null application after CreatePCDApp, becomes a false
        /// result.
        /// </summary>
        public bool CreatePartProgramWithoutFullPath(bool isVisible, string name, string pathProbe, string machine, PCDLRN.UNITTYPE unit)
        {
            try
            {
                pcDmisApp = this.GetPCDApp();

                if (pcDmisApp is null)
                {
                    // CreatePCDApp assigns pcDmisApp itself, which is why its return value can be
                    // ignored here.
                    this.CreatePCDApp(isVisible);
                }
                // Every open program is closed first, so the new program becomes the only open
                // one.
                pcDmisApp.PartPrograms.CloseAll();

                pcDmisPrg = pcDmisApp.PartPrograms.Add(name, unit, machine, pathProbe);
                pcDmisCommands = pcDmisPrg.Commands;
                pcDmisPrg.EditWindow.Visible = isVisible;
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// False when there is no active program or anything throws; on success the commands, edit
        /// window visibility, units flag and tolerance display setting are all set.
        /// </summary>
        public bool InitializeActiveProgram(bool isVisible)
        {
            try
            {
                pcDmisApp = this.GetPCDApp();
                if (pcDmisApp is null)
                {
                    this.CreatePCDApp(isVisible);
                }
                pcDmisPrg = pcDmisApp.ActivePartProgram;

                if (pcDmisPrg is null)
                {
                    return false;
                }

                // Saves MinusTolerancesShowNegative and forces it to 0; callers put it back with
                // RestorePcdmisSettings.
                InitializePcdmisSettings();

                pcDmisCommands = pcDmisPrg.Commands;
                pcDmisPrg.EditWindow.Visible = isVisible;
                // Any unit other than UNIT_INCH counts as not inch.
                isInch = pcDmisPrg.Units == PCDLRN.UNITTYPE.UNIT_INCH;
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Only one saved value is kept, so a second call before RestorePcdmisSettings saves the
        /// already zeroed setting in place of the original.
        /// </summary>
        public void InitializePcdmisSettings()
        {
            if (!(pcDmisPrg is null))
            {
                minusTolerancesShowNegative = pcDmisPrg.PartProgramSettings.MinusTolerancesShowNegative;
                pcDmisPrg.PartProgramSettings.MinusTolerancesShowNegative = 0;
            }
        }

        /// <summary>
        /// Writes back whatever InitializePcdmisSettings saved; if that never ran, the field still
        /// holds 0.
        /// </summary>
        public void RestorePcdmisSettings()
        {
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.PartProgramSettings.MinusTolerancesShowNegative = minusTolerancesShowNegative;
            }
        }

        /// <summary>
        /// Compares major then minor version against 18.2: 18.1 gives false, 18.2 and 19.0 give
        /// true. Needs pcDmisApp to be set.
        /// </summary>
        public bool IsGDTStandardUnifiedInRoutine()
        {
            Version version = new Version(pcDmisApp.MajorVersion, pcDmisApp.MinorVersion);
            Version unificationRelease = new Version(18, 2);

            return version >= unificationRelease;
        }

        /// <summary>
        /// Only GDTASME1994 counts; any other standard, or no program, returns false.
        /// </summary>
        public bool GDTStandardIsASME()
        {
            if (!(pcDmisPrg is null))
            {
                if (pcDmisPrg.GDTStandard == PCDLRN.GDTTYPE.GDTASME1994)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Unlike CreatePartProgramWithoutFullPath there is no catch, so exceptions reach the
        /// caller; a null program from Add returns false.
        /// </summary>
        public bool CreatePartProgram(bool isVisible, string pathProgram, string pathProbe, string machine, PCDLRN.UNITTYPE unit)
        {
            pcDmisApp = this.GetPCDApp();

            if (pcDmisApp is null)
            {
                this.CreatePCDApp(isVisible);
            }
            pcDmisPrgs = pcDmisApp.PartPrograms;

            pcDmisPrgs.CloseAll();

            pcDmisPrg = pcDmisPrgs.Add(pathProgram, unit, machine, pathProbe);
            if (pcDmisPrg is null)
            {
                return false;
            }
            pcDmisCommands = pcDmisPrg.Commands;
            pcDmisPrg.EditWindow.Visible = isVisible;
            return true;
        }

        /// <summary>
        /// Other open programs stay open, and the result of Open is used directly, so any failure
        /// reaches the caller as an exception.
        /// </summary>
        public void OpenPartProgram(bool isVisible, string pathProgram, string machine)
        {
            pcDmisApp = this.GetPCDApp();

            if (pcDmisApp is null)
            {
                this.CreatePCDApp(isVisible);
            }
            pcDmisPrgs = pcDmisApp.PartPrograms;

            pcDmisPrg = pcDmisPrgs.Open(pathProgram, machine);
            pcDmisPrg.EditWindow.Visible = isVisible;
            pcDmisCommands = pcDmisPrg.Commands;
        }

        public void SetCommandMode()
        {
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.EditWindow.CommandMode();
            }
        }

        public void SetSummaryMode()
        {
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.EditWindow.SummaryMode();
            }
        }

        /// <summary>
        /// Needs pcDmisCommands from a create, open or initialize call. Add is called with its
        /// auto-position argument true, and the precision text goes into the value field at index
        /// 0.
        /// </summary>
        public void AddDisplayPrecision(string displayPrecision)
        {
            PCDLRN.Command command = pcDmisCommands.Add(PCDLRN.OBTYPE.CMD_TYPE_DISPLAY_PRECISION, true);

            if (!(command is null))
            {
                command.PutText(displayPrecision, PCDLRN.ENUM_FIELD_TYPES.VALUE_FIELD, 0);
            }
        }

        /// <summary>
        /// Works on the application's active program, which may differ from the one held, and
        /// clears pcDmisPrg afterwards while pcDmisCommands keeps its value.
        /// </summary>
        public void CloseActivePartProgram()
        {
            pcDmisApp = this.GetPCDApp();
            if (pcDmisApp is null)
            {
                return;
            }
            pcDmisPrg = pcDmisApp.ActivePartProgram;
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.Close();
            }
            pcDmisPrg = null;
        }

        /// <summary>
        /// Saves the application's active program and leaves it held in pcDmisPrg.
        /// </summary>
        public void SavePartProgram()
        {
            pcDmisApp = this.GetPCDApp();
            if (pcDmisApp is null)
            {
                return;
            }
            pcDmisPrg = pcDmisApp.ActivePartProgram;
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.Save();
            }
        }

        /// <summary>
        /// Like CloseActivePartProgram but calls Quit and also clears pcDmisCommands.
        /// </summary>
        public void QuitPartProgram()
        {
            pcDmisApp = this.GetPCDApp();
            if (pcDmisApp is null)
            {
                return;
            }
            pcDmisPrg = pcDmisApp.ActivePartProgram;
            if (!(pcDmisPrg is null))
            {
                pcDmisPrg.Quit();
            }
            pcDmisPrg = null;
            pcDmisCommands = null;
        }

        /// <summary>
        /// Creates or overwrites the file with the message followed by a line break.
        /// </summary>
        public void SaveFile(string FileName, string Message)
        {
            StreamWriter sr = new StreamWriter(FileName);
            sr.WriteLine(Message);
            sr.Close();
        }

        /// <summary>
        /// Item(Count) is taken as the last command, so new commands go after it.
        /// </summary>
        public void SetInsertionAtEnd()
        {
            pcDmisCommands.InsertionPointAfter(pcDmisCommands.Item(pcDmisCommands.Count));
        }
        /// <summary>
        /// Moves the insertion point to the end first, so commands added this way append in call
        /// order.
        /// </summary>
        public PCDLRN.Command AddCommand(PCDLRN.OBTYPE Type, bool AutoPosition)
        {
            SetInsertionAtEnd();
            return pcDmisCommands.Add(Type, AutoPosition);
        }

        /// <summary>
        /// Drops references without quitting the application or restoring registry options, unlike
        /// QuitApplication.
        /// </summary>
        public void ReleasePcdApp()
        {
            pcDmisApp = null;
            pcDmisPrgs = null;
            pcDmisPrg = null;
            pcDmisCommands = null;
            GC.Collect();
        }

        /// <summary>
        /// Returns the commands' current alignment, or null when there is no program, no commands
        /// or no alignment.
        /// </summary>
        public PCDLRN.Command? GetCurrentActiveAlignment()
        {
            if (pcDmisPrg is null)
            {
                return null;
            }
            if (pcDmisPrg.Commands is null)
            {
                return null;
            }
            if (!(pcDmisPrg.Commands.CurrentAlignment is null))
            {
                return PcDmisPrg.Commands.CurrentAlignment;
            }
            return null;
        }

        /// <summary>
        /// Walks backward from the last command; the first part alignment met, which is the latest
        /// in the program, supplies the work plane. PlusZ is returned when there is no program, no
        /// commands or no alignment.
        /// </summary>
        public PcDmisDispatcher.Enum.WorkPlaneAxisType GetWorkPlane()
        {
            if (pcDmisPrg is null)
            {
                return PcDmisDispatcher.Enum.WorkPlaneAxisType.PlusZ;
            }
            if (pcDmisPrg.Commands is null)
            {
                return PcDmisDispatcher.Enum.WorkPlaneAxisType.PlusZ;
            }
            PCDLRN.Command? currentCommand = pcDmisPrg.Commands.LastCommand;
            // Prev moves the same command object to the one before it and returns false at the
            // start, which ends the loop after the first command has been checked.
            for (var cont = true; ((currentCommand is not null) && cont); cont = currentCommand.Prev())
            {
                if (currentCommand.Type == PCDLRN.OBTYPE.CMD_TYPE_PART_ALIGNMENT)
                {
                    // The toggle value of the positive workplane axis field is cast straight to
                    // WorkPlaneAxisType.
                    return (PcDmisDispatcher.Enum.WorkPlaneAxisType)currentCommand.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ALIGNMENT_POSITIVE_AXIS_WORKPLANE_FIELD, 0);
                }
            }
            return PcDmisDispatcher.Enum.WorkPlaneAxisType.PlusZ;
        }
        #endregion
    }
}
