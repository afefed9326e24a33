/*
 * Stores measurement strategy groups as files in one directory, one file per group, named after
 * the group with the ".MSExml" extension. When a group cannot be read, it falls back to strategies
 * generated by StrategyInitializer. The constructors settle the directory from ArgumentListInfo or
 * the registry, record whether it exists, and write it back to the registry when it does. Reads go
 * through GetStrategies, which deserializes a file or else rebuilds the list and saves it under
 * the default group. Saves go through SaveStrategies, which first rewrites OVERRIDE parameters
 * into boolean form. A MeasurementStrategyAPIException is shown in a dialog and swallowed, and the
 * method then returns its fallback value.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Core;
using ConfigServerBridge;

namespace ConfigServerInterface
{
    public class StrategyRepositoryXml : IStrategyRepository
    {
        /// <summary>
        /// Source of generated strategies. It stays null until initialize runs at the end of each
        /// constructor, and GetHardCodedDefaultStrategies and the fallback in GetStrategies use it
        /// without a null check.
        /// </summary>
        private StrategyInitializer _creator;

        /// <summary>
        /// Static, so every instance reads and writes the same path, and constructing a new
        /// instance replaces it for all existing ones. File paths are built by plain string
        /// concatenation, so the value must end with a directory separator for group files to land
        /// inside the directory.
        /// </summary>
        static string _directoryName;
        /// <summary>
        /// GetGroupNames compares this exactly, so a file whose extension differs only in letter
        /// case is not listed as a group.
        /// </summary>
        private const string ExtName = ".MSExml";
        /// <summary>
        /// Name of the group whose file holds the defaults; GetStrategies also writes its generated
        /// fallback under this name.
        /// </summary>
        private const string DefaultGroupName = "Factory Defaults";

        /// <summary>
        /// True only if the directory existed at the last CheckConnectionToServer call. Setting
        /// DirectoryName or creating the directory in GetStrategies does not refresh it.
        /// </summary>
        private bool _isConnected;
        /// <summary>
        /// Set on every GetStrategies call: true when the requested group could not be read and
        /// generated strategies were returned instead.
        /// </summary>
        private bool _restoredFromDefault;

        #region Constructors

        /// <summary>
        /// Uses ArgumentListInfo.PathXmlData when it is set and the directory exists; otherwise it
        /// falls back to the path read through PathXMLFileNameRegistry. WriteToRegistryXmlPath is
        /// called only after a path has been found to exist. Example: PathXmlData names an absent
        /// folder, so _isConnected is false; the registry path is then read and checked, and only
        /// if that folder exists is it written back.
        /// </summary>
        public StrategyRepositoryXml()
        {
            // This causes ToggleOptionsMap to call StrategyRepositoryXml a second time.
            ToggleOptionsMap.startFromXML = true;

            if (ArgumentListInfo.PathXmlData != null)
            {
                _directoryName = ArgumentListInfo.PathXmlData;               
                CheckConnectionToServer();

                if (_isConnected)
                {                    
                    WriteToRegistryXmlPath();
                }
                else // otherwise get it from Registry
                {
                    PathXMLFileNameRegistry pathXmlFileNameRegistry = new PathXMLFileNameRegistry();
                    // The registry path replaces the argument path even when neither directory
                    // exists; construction still completes, with _isConnected false.
                    _directoryName = pathXmlFileNameRegistry.ReadWritePathXMLFileName();

                    CheckConnectionToServer();

                    if (_isConnected)
                    {
                        WriteToRegistryXmlPath();
                    }
                }
            }
            else   // otherwise get it from Registry
            {
                PathXMLFileNameRegistry pathXmlFileNameRegistry = new PathXMLFileNameRegistry();
                _directoryName = pathXmlFileNameRegistry.ReadWritePathXMLFileName();

                CheckConnectionToServer();

                if (_isConnected)
                {
                    WriteToRegistryXmlPath();
                }
            }

            initialize();
        }

        /// <summary>
        /// Fills each ArgumentListInfo value only where it is still null, so values set earlier
        /// take precedence over these arguments. The directory then always comes from
        /// ArgumentListInfo.PathXmlData, with no registry fallback when it is missing.
        /// </summary>
        public StrategyRepositoryXml(string pathDir, string version, string registryKeyPath) 
        {
            // This causes ToggleOptionsMap to call StrategyRepositoryXml a second time.
            ToggleOptionsMap.startFromXML = true;

            if (ArgumentListInfo.PathXmlData == null)
            {
                ArgumentListInfo.PathXmlData = pathDir;
            }

            if (ArgumentListInfo.Version == null)
            {
                ArgumentListInfo.Version = version;
            }

            if (ArgumentListInfo.RegistryKeyPath == null)
            {
                ArgumentListInfo.RegistryKeyPath = registryKeyPath;
            }

            
            _directoryName = ArgumentListInfo.PathXmlData;
            CheckConnectionToServer();
            // We don't have to check the error case, because it's highly possibly  this initialize will be called after opening the prf file.
            if (_isConnected)
            {
                WriteToRegistryXmlPath();
            }
                    
            initialize();      
                    
                
        }

        /// <summary>
        /// Works like the three-argument constructor but seeds only the directory path; the version
        /// and registry key in ArgumentListInfo are left unchanged.
        /// </summary>
        public StrategyRepositoryXml(string pathDir)
        {
            // This causes ToggleOptionsMap to call StrategyRepositoryXml a second time.
            ToggleOptionsMap.startFromXML = true;

            if (ArgumentListInfo.PathXmlData == null)
            {
                ArgumentListInfo.PathXmlData = pathDir;
            }

            _directoryName = ArgumentListInfo.PathXmlData;
            CheckConnectionToServer();
            // We don't have to check the error case, because it's highly possibly  this initialize will be called after opening the prf file.
            if (_isConnected)
            {
                WriteToRegistryXmlPath();
            }

            initialize();

        }

        /// <summary>
        /// Must run before any method that generates strategies, because _creator is used without a
        /// null check.
        /// </summary>
        private void initialize()
        {
            _creator = new StrategyInitializer();
        }
        #endregion

        #region Properties

        /// <summary>
        /// Setting the path affects every instance through the static field and does not recheck
        /// _isConnected.
        /// </summary>
        public string DirectoryName
        {
            get { return _directoryName; }
            set { _directoryName = value; }
        }

        public string GetDefaultGroupName()
        {
            return DefaultGroupName;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Reflects only the most recent GetStrategies call on this instance, including calls made
        /// indirectly through the list and default getters.
        /// </summary>
        public bool RestoredFromDefault()
        {
            return _restoredFromDefault;
        }

        /// <summary>
        /// Keeps the default group file in step with StrategiesData.currentSchema. A file with a
        /// lower schema number is deleted, and a missing or unreadable file also leads to a
        /// rebuild; a file at or above the current schema is left alone. Example: a stored schema
        /// of 1 against a current 2 deletes the file. GetDefaultStrategies then finds nothing,
        /// rebuilds and saves the generated list itself, and that list is saved once more here.
        /// </summary>
        public void RecreateDefaultStrategiesFile()
        {
            if (!IsValid())
                return;

            try
            {
				bool isRecreateNeeded = true;
                StrategiesData TData = readStrategies( DefaultGroupName );
                //when read may fail due to backward compatibility issues
                if (TData != null)
			    {
                    if (Convert.ToDouble(TData._schemaNumber) < Convert.ToDouble(StrategiesData.currentSchema))                    
                    {
					 //delete old default file, when Schema Number is low OR Missing
                        DeleteStrategyGroup(DefaultGroupName);
                    } 
					else
                    {
						 // If Schema matches don't Recreate
                        isRecreateNeeded = false;
                    }
                }

                if (isRecreateNeeded) 
                {
                StrategiesData strategyDatas;
                strategyDatas = GetDefaultStrategies();
                SaveStrategies(strategyDatas, DefaultGroupName, overwriteFactoryDefaults:true);
            }

            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }
        }

        /// <summary>
        /// Stores the current shared directory path through PathXMLFileNameRegistry.
        /// </summary>
        public void WriteToRegistryXmlPath()
        {
            PathXMLFileNameRegistry pathXmlFileNameRegistry = new PathXMLFileNameRegistry();
            pathXmlFileNameRegistry.WritePathXMLFileName(_directoryName);
        }

        public string ReadWritePathXmlFileName()
        {
            PathXMLFileNameRegistry pathXmlFileNameRegistry = new PathXMLFileNameRegistry();
            return pathXmlFileNameRegistry.ReadWritePathXMLFileName();
        }

        /// <summary>
        /// Checks to see if connected to server by checking directory existent.
        /// </summary>
        private void CheckConnectionToServer()
        {
            // Resetting first means a path that has disappeared since the last check reports
            // false. Directory.Exists returns false for a null or empty path, so an unset
            // directory counts as not connected.
            _isConnected = false;

            if (Directory.Exists(_directoryName))
            {
                _isConnected = true;
            }
        }

        public bool IsConnectedToServer()
        {
            return _isConnected;
        }

        /// <summary>
        /// Ignores the directory entirely and returns generated strategies.
        /// </summary>
        public List<StrategyData> GetFactoryDefaultStrategies()
        {
            return GetHardCodedDefaultStrategies();
        }

        /// <summary>
        /// The IsValid guard never triggers in this class, so this always delegates to
        /// GetStrategies for the default group.
        /// </summary>
        public StrategiesData GetDefaultStrategies()
        {
            if (!IsValid())
            {
                return new StrategiesData();
            }

            StrategiesData defaultStrategyDatas = new StrategiesData();

            // The underline logic will create default file for us if not exist.
            try
            {
                defaultStrategyDatas = GetStrategies( DefaultGroupName );    // DefaultGroupName is a group name
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }

            return defaultStrategyDatas;
        }

        /// <summary>
        /// Takes the active group name from DefaultGroupNameRegistry. If that group cannot be read,
        /// GetStrategies returns generated strategies and writes them to the default group file,
        /// not to the active group.
        /// </summary>
        public StrategiesData GetActiveStrategies()
        {
            if (!IsValid())
            {
                return new StrategiesData();
            }

            DefaultGroupNameRegistry defaultGroupNameRegistry;
            defaultGroupNameRegistry = new DefaultGroupNameRegistry();

            // get the active group name
            string activeGroupName = defaultGroupNameRegistry.ReadDefaultGroupName();

            return GetStrategies(activeGroupName);
        }


        /// <summary>
        /// The StrategiesData wrapper is built and immediately read back, so the result is the same
        /// list GetStrategyDatas returns.
        /// </summary>
        public List<StrategyData> GetHardCodedDefaultStrategies()
        {

            return new StrategiesData {_allFactoryDefaultStrategies = _creator.GetStrategyDatas()}.
                _allFactoryDefaultStrategies;
        }

        /// <summary>
        /// Returns null when the group file does not exist. The path is directory, group name and
        /// extension joined with no separator added, and ToObject deserializes the file's full
        /// text.
        /// </summary>
        public StrategiesData readStrategies(string i_GroupName )
        {
            StrategiesData sd = null;

            try
            {
                string fileName = _directoryName + i_GroupName + ExtName;
                if (File.Exists(fileName))
                {
                    string s = File.ReadAllText(fileName);
                    sd = ConfigServerBridge.BaseExtensions.StringExtensions.ToObject<StrategiesData>(s);
                }
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }

            return sd;
        }


        /// <summary>
        /// Directory present and file read: returns the stored data after postImportUpdate. File
        /// missing, or directory absent (it is then created): returns a newly generated list, saved
        /// under DefaultGroupName whatever i_GroupName was. SaveStrategies rewrites OVERRIDE
        /// parameters in place, so the returned fallback already carries the boolean form. The
        /// result is never null.
        /// </summary>
        public StrategiesData GetStrategies(string i_GroupName)
        {
            _restoredFromDefault = false;
            bool isDirectoryExist = false;
            StrategiesData sd = null;

            try
            {
                // Checks the directory directly here rather than relying on _isConnected.
                if (Directory.Exists(_directoryName))
                {
                    sd = readStrategies(i_GroupName);

                    //When sd is null, Scanparameter data cannot be restored, hence return the default value
                    if (sd != null)
                        isDirectoryExist = true;
                    else
                    {
                        //Set restoreFromDefault flag to true
                        _restoredFromDefault = true;
                        isDirectoryExist = false;
                    }
                }
                else 
                {
                    isDirectoryExist = false;
                    _restoredFromDefault = true;
                    // Creates the directory so the save in the fallback below has somewhere to
                    // write; _isConnected keeps its old value.
                    Directory.CreateDirectory(_directoryName);
                }
            }
            catch (MeasurementStrategyAPIException ex)
            {
                isDirectoryExist = false;
                HandleException(ex);
            }


            if (isDirectoryExist && sd != null )
            {
                // postImportUpdate runs on both paths, so callers always receive data that has
                // gone through it.
                sd.postImportUpdate();
                return sd;
            }
            else  // Otherwise, We use default strategies for this case. That means user delete the xml file
            {
                sd = new StrategiesData { _allStrategies = new List<StrategyData>() };
                sd._allStrategies = _creator.GetStrategyDatas();
                sd.postImportUpdate();
                // We create an scan option XML file for this situation because we will create default xml file if the xml does not exist
                SaveStrategies(sd, DefaultGroupName, overwriteFactoryDefaults: true);
                return sd;
            }
        }


        /// <summary>
        /// Lists every top-level file whose extension equals ExtName exactly and returns its name
        /// without the extension. Returns an empty list when the directory does not exist.
        /// </summary>
        public IEnumerable<string> GetGroupNames()
        {
            if (!IsValid())
            {
                return new List<string>();
            }
            try
            {
                string directoryName = _directoryName;
                if (Directory.Exists(_directoryName))
                {
                    var filePaths = Directory.GetFiles(directoryName);
                    List<string> fileName = new List<string>();
                    foreach (var temp in filePaths)
                    {
                        if (Path.HasExtension(temp))
                        {
                            var ext = Path.GetExtension(temp);
                            if (ext != null && ext.Equals(ExtName))
                            {
                                string fileNameTemp = Path.GetFileNameWithoutExtension(temp);
                                fileName.Add(fileNameTemp);
                            }
                        }
                    }
                    return fileName;
                }
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }
            return new List<string>();
        }


        /// <summary>
        /// Unlike GetGroupNames, this takes any file with the ReadOnly attribute, whatever its
        /// extension. Example: a read-only "Shop.MSExml" yields "Shop", and a read-only "notes"
        /// with no extension yields "notes".
        /// </summary>
        public IEnumerable<string> GetReadOnlyGroupNames()
        {
            if (!IsValid())
            {
                return null;
            }
            try
            {
                List<string> readOnlyGroupName = new List<string>();

                if (Directory.Exists(_directoryName))
                {
                    var filePaths = Directory.GetFiles(_directoryName);
                    foreach (var temp in filePaths)
                    {
                        var attributes = File.GetAttributes(temp);
                        if ((attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                        {
                            var groupName = Path.HasExtension(temp) ? Path.GetFileNameWithoutExtension(temp) : Path.GetFileName(temp);
                            readOnlyGroupName.Add(groupName);
                        }
                    }
                    return readOnlyGroupName;
                }
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }
            return new List<string>();
        }


        /// <summary>
        /// Always true, so the IsValid guards in this class never return early.
        /// </summary>
        public bool IsValid()
        {
			return true;
        }

        /// <summary>
        /// Reports false for every group name.
        /// </summary>
        public bool ServerHasGroup(string groupName)
        {
            return false;
        }

        /// <summary>
        /// Converts each OVERRIDE parameter's three-way text into a boolean pair: OVERRIDE itself
        /// plus a hidden UseGlobalParameters parameter. Global becomes FALSE/TRUE, Custom becomes
        /// TRUE/FALSE and Auto becomes FALSE/FALSE. An existing UseGlobalParameters entry is
        /// updated in place and takes OVERRIDE's Editable value; if there is none, a hidden one is
        /// inserted right after OVERRIDE. Example: OVERRIDE "Custom" with no companion yields
        /// OVERRIDE "TRUE" followed by a new hidden UseGlobalParameters "FALSE".
        /// </summary>
        private void ChangeScanParametersToStrategyData( StrategiesData iStrategyDatas )
        {
            foreach (StrategyData currentStrategyData in iStrategyDatas._allStrategies)
            {
                for (int i = 0; i < currentStrategyData.Parameters.Count; ++i)
                {
                    if (currentStrategyData.Parameters[i].Name == "OVERRIDE")
                    {
                        int indexOfHiddenValue = -1;
                        // Finds the first UseGlobalParameters entry in the strategy, wherever it
                        // sits relative to OVERRIDE.
                        for (int j = 0; j < currentStrategyData.Parameters.Count; ++j)
                        {
                            if (currentStrategyData.Parameters[j].Name == "UseGlobalParameters")
                            {
                                indexOfHiddenValue = j;
                                break;
                            }
                        }

                        if ( currentStrategyData.Parameters[i].Value == "Global" )
                        {
                            currentStrategyData.Parameters[i].Value = "FALSE"; 
                            if (indexOfHiddenValue >= 0)
                            {
                                currentStrategyData.Parameters[indexOfHiddenValue].Value = "TRUE";
                                currentStrategyData.Parameters[indexOfHiddenValue].Editable = currentStrategyData.Parameters[i].Editable;
                            }
                            else
                            {
                                ParameterData hiddenIndex = new ParameterData(EnumTypes.ParameterTypeEnum.UseGlobalParameters, "TRUE", EnumTypes.ParameterDataType.Bool,false,currentStrategyData.Parameters[i].Editable,false,false,false);
                                hiddenIndex.IsHidden = true;
                                // Inserting at i + 1 raises Parameters.Count, so the outer loop
                                // also visits the new entry on its next step.
                                currentStrategyData.Parameters.Insert(i + 1, hiddenIndex);
                            }
                        }
                        else if (currentStrategyData.Parameters[i].Value == "Custom")
                        {
                            currentStrategyData.Parameters[i].Value = "TRUE";
                            if (indexOfHiddenValue >= 0)
                            {
                                currentStrategyData.Parameters[indexOfHiddenValue].Value = "FALSE";
                                currentStrategyData.Parameters[indexOfHiddenValue].Editable = currentStrategyData.Parameters[i].Editable;
                            }
                            else
                            {
                                ParameterData hiddenIndex = new ParameterData(EnumTypes.ParameterTypeEnum.UseGlobalParameters, "FALSE", EnumTypes.ParameterDataType.Bool,false, currentStrategyData.Parameters[i].Editable, false, false, false);
                                hiddenIndex.IsHidden = true;
                                currentStrategyData.Parameters.Insert(i + 1, hiddenIndex);
                            }
                        }
                        else if (currentStrategyData.Parameters[i].Value == "Auto")
                        {
                            currentStrategyData.Parameters[i].Value = "FALSE";
                            if (indexOfHiddenValue >= 0)
                            {
                                currentStrategyData.Parameters[indexOfHiddenValue].Value = "FALSE";
                                currentStrategyData.Parameters[indexOfHiddenValue].Editable = currentStrategyData.Parameters[i].Editable;
                            }
                            else
                            {
                                ParameterData hiddenIndex = new ParameterData(EnumTypes.ParameterTypeEnum.UseGlobalParameters, "FALSE", EnumTypes.ParameterDataType.Bool, false, currentStrategyData.Parameters[i].Editable, false, false, false);
                                hiddenIndex.IsHidden = true;
                                currentStrategyData.Parameters.Insert(i + 1, hiddenIndex);
                            }
                        }
                        // Applied to every OVERRIDE parameter. Values already converted to TRUE or
                        // FALSE match none of the three cases, so running the conversion again
                        // only repeats this retyping.
                        currentStrategyData.Parameters[i].Type = EnumTypes.ParameterTypeEnum.NomoreOrMore;
                        currentStrategyData.Parameters[i].DataType = EnumTypes.ParameterDataType.Bool;
                    }
                }
            }
        }

        /// <summary>
        /// The conversion changes the caller's StrategiesData before writing, so the object passed
        /// in holds the boolean OVERRIDE form afterwards even if the write throws.
        /// overwriteFactoryDefaults is passed unchanged to SaveToXml.
        /// </summary>
        public void SaveStrategies(StrategiesData iStrategyDatas, string iGroupName, bool overwriteFactoryDefaults = false)
        {
            try
            {
                ChangeScanParametersToStrategyData(iStrategyDatas);
                iStrategyDatas.SaveToXml(_directoryName, iGroupName, ExtName, overwriteFactoryDefaults);
            }
            catch (MeasurementStrategyAPIException ex)
            {
               HandleException( ex );
            }
        }

        /// <summary>
        /// Get only the modified strategy nodes from the complete list
        /// </summary>
        /// <param name="strategyDatas"></param>
        /// <returns></returns>
        private List<StrategyData> GetModifiedStrategyDatas(List<StrategyData> strategyDatas )
        {
            if (!IsValid())
            {
                return new List<StrategyData>();
            }
            // Keeps input order; an input with no modified entries yields an empty list.
            List<StrategyData> modifiedlNodesList = new List<StrategyData>();
            foreach (StrategyData strategydata in strategyDatas )
            {
                if ( strategydata.IsModified )
                {
                    modifiedlNodesList.Add( strategydata );
                }
            }
            return modifiedlNodesList;
        }

        /// <summary>
        /// Returns an empty string for every combination of arguments.
        /// </summary>
        public string GetDefaultStrategyNameByFeatureType(EnumTypes.FeatureTypeEnum type, EnumTypes.SensorTypeEnum sensorType, EnumTypes.MachineModeEnum machineType)
        {
            return "";
        }

        /// <summary>
        /// Returns a fixed option list for each parameter type, and an empty list for any type
        /// without a case. ToggleOptionsMap caches these lists and GetIndex reports an option's
        /// position in them, so reordering entries changes those indices.
        /// </summary>
        public List<string> GetToggleOptions(EnumTypes.ParameterTypeEnum parameterType)
        {
            if (!IsValid())
            {
                return new List<string>();
            }

            List<string> options = new List<string>();

            try
            {
                switch (parameterType)
                {
                    // ALIGNMENT and ALIGN fall through to the same three options.
                    case EnumTypes.ParameterTypeEnum.ALIGNMENT:
                    case EnumTypes.ParameterTypeEnum.ALIGN:
                        options.Add("THEORETICAL");
                        options.Add("ACTUAL");
                        options.Add("NONE");
                        break;

                    case EnumTypes.ParameterTypeEnum.CLOSEPOINT:
                        options.Add("NO");
                        options.Add("BOTH");
                        options.Add("BEFORE");
                        options.Add("AFTER");
                        break;

                    case EnumTypes.ParameterTypeEnum.CLOSEPOINTTYPE:
                        options.Add("ALONG FEATURE VECTOR");
                        options.Add("ALONG TIP VECTOR");
                        break;

                    case EnumTypes.ParameterTypeEnum.CLOSEPOINTTYPEPLANECIRCLE:
                        options.Add("SURFACE");
                        options.Add("EDGE");
                        options.Add("BOTH");
                        break;
                    
                    case EnumTypes.ParameterTypeEnum.CLOSEPOINTTYPESLOT:
                        options.Add("SQUARE");
                        options.Add("RADIAL");
                        break;

                    case EnumTypes.ParameterTypeEnum.DESCRIPTORMASTERS:
                        options.Add("FIND_NOMINALS");
                        options.Add("MASTER");
                        options.Add("NOMINALS");
                        options.Add("VECTOR");
                        break;

                    case EnumTypes.ParameterTypeEnum.FIT:
                        options.Add("LEAST_SQR");
                        options.Add("MIN_SEP");
                        options.Add("MAX_INSC");
                        options.Add("MIN_CIRCSC");
                        options.Add("FIXED_RAD");
                        break;

                    case EnumTypes.ParameterTypeEnum.CENTERMODE:
                        options.Add("DISABLED");
                        options.Add("NO_CENTER");
                        options.Add("SINGLE_HIT");
                        options.Add("CENTER");
                        break;

                    case EnumTypes.ParameterTypeEnum.MEASUREDIRECTION:
                        options.Add("CCW");
                        options.Add("CW");
                        break;

                    case EnumTypes.ParameterTypeEnum.FINISH:
                        options.Add("POLISHED");
                        options.Add("MACHINED");
                        options.Add("GROUND");
                        options.Add("CAST");
                        break;

                    case EnumTypes.ParameterTypeEnum.FILTERTYPE:
                        options.Add("NONE");
                        options.Add("GAUSSIAN");
                        break;

                    case EnumTypes.ParameterTypeEnum.FILTERSIGMA:
                        options.Add("NONE");
                        options.Add("1 SIGMA");
                        options.Add("2 SIGMA");
                        options.Add("3 SIGMA");
                        options.Add("4 SIGMA");
                        break;

                    case EnumTypes.ParameterTypeEnum.ScanType:
                        options.Add("PERIMETER PATH");
                        options.Add("FREEFORM PATH");
                        options.Add("TEACH PATH");
                        break;

                    case EnumTypes.ParameterTypeEnum.SCANTYPECIRCULAR:
                        options.Add("PERIMETER PATH");
                        options.Add("FREEFORM PATH");
                        options.Add("TEACH PATH");
                        options.Add("USER PATH");
                        break;

                    case EnumTypes.ParameterTypeEnum.MOVETYPE:
                        options.Add("LINE");
                        options.Add("ARC");
                        options.Add("CIRCLE");
                        break;

                    case EnumTypes.ParameterTypeEnum.PATCHFITMODE:
                        options.Add("INNER ONLY");
                        options.Add("OUTER ONLY");
                        options.Add("INNER OR OUTER");
                        break;

                    case EnumTypes.ParameterTypeEnum.RADIUSBASIS:
                        options.Add("DEFINED");
                        options.Add("CIR");
                        break;

                    case EnumTypes.ParameterTypeEnum.NORMALBASIS:
                        options.Add("CYLINDRICAL");
                        options.Add("SPHERICAL");
                        break;

                    case EnumTypes.ParameterTypeEnum.AVOIDANCEMODE:
                        options.Add("SOFTWARE");
                        options.Add("HARDWARE");
                        break;

                    case EnumTypes.ParameterTypeEnum.MEASUREDIMENSIONS:
                        options.Add("2D");
                        options.Add("3D");
                        break;
                    
                    case EnumTypes.ParameterTypeEnum.SLOTTYPE:
                        options.Add("Box");
                        options.Add("Circular");
                        break;

                    case EnumTypes.ParameterTypeEnum.SLOTPATH:
                        options.Add("OPENED");
                        options.Add("CLOSED");
                        break;

                    case EnumTypes.ParameterTypeEnum.PERSPACING:
                        options.Add("0.08");
                        options.Add("0.25");
                        options.Add("0.8");
                        options.Add("2.5");
                        break;

                    // These texts are the same values that ChangeScanParametersToStrategyData
                    // converts to boolean form before saving.
                    case EnumTypes.ParameterTypeEnum.Override:
                        options.Add("Auto");
                        options.Add("Global");
                        options.Add("Custom");
                        break;

                    default:
                        break;
                }
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }
            return options;
        }

        /// <summary>
        /// Shows a modal error dialog with the exception's message and title, then returns. The
        /// exception is consumed, and the calling method carries on with its fallback value.
        /// </summary>
        void HandleException(MeasurementStrategyAPIException ex)
        {
            MessageBox.Show(ex.Message, ex.messageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// This function delete the prf file.
        /// </summary>
        /// <param name="iGroupName">It's the prf file name without the extent name.</param>
        public void DeleteStrategyGroup(string iGroupName)
        {
            try
            {
                // Uses the same path rule as readStrategies; a missing file is ignored.
                string filePath = _directoryName + iGroupName + ExtName;
                if (File.Exists(filePath))
                    File.Delete(filePath);
            }
            catch( MeasurementStrategyAPIException ex )
            {
                HandleException(ex);
            }
        }

        /// <summary>
        /// GetStrategies always returns an object, so _allStrategies can be read directly; for a
        /// group that cannot be read, this is the generated list.
        /// </summary>
        public List<StrategyData> GetStrategiesList(string i_GroupName)
        {
            var sds = GetStrategies(i_GroupName);
            return sds._allStrategies;
        }

        /// <summary>
        /// Same lookup as GetActiveStrategies, but returns only the list.
        /// </summary>
        public List<StrategyData> GetActiveStrategiesList()
        {
            if (!IsValid())
            {
                return new List<StrategyData>();
            }

            DefaultGroupNameRegistry defaultGroupNameRegistry;
            defaultGroupNameRegistry = new DefaultGroupNameRegistry();

            // get the active group name
            string activeGroupName = defaultGroupNameRegistry.ReadDefaultGroupName();

            return GetStrategiesList(activeGroupName);
        }

        /// <summary>
        /// Returns the default group's list, generating and saving the default file when it cannot
        /// be read.
        /// </summary>
        public List<StrategyData> GetDefaultStrategiesList()
        {
            if (!IsValid())
            {
                return new List<StrategyData>();
            }
            List<StrategyData> sd = new List<StrategyData>();
            try
            {
                 sd = GetStrategiesList(DefaultGroupName);
            }
            catch (MeasurementStrategyAPIException ex)
            {
                HandleException(ex);
            }
            return sd;
        }
        #endregion
    }
}
