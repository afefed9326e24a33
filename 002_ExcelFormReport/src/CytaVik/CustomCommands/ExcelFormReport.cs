using ExcelFormReport.Models;
using ExcelFormReport.Models.PcdmisDataStructure;
using ExcelFormReport.Properties;
using ExcelFormReport.Services;
using ExcelFormReport.Views.MainView;
using PcdmisSettings;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Measure;
using CytaVik.Toolkit.PartProgram;
using CytaVik.CustomCommands;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// This command adds Excel Report to execution. 
    /// </summary>
    public class ExcelFormReport : CytaVik.Toolkit.Command.Command, CytaVik.Toolkit.Command.Optional.IExecute, CytaVik.Toolkit.Command.Optional.IWPFDialog,
       CytaVik.Toolkit.Editors.Templates.ICommandTemplate, CytaVik.Toolkit.Editors.IViewerCommand, CytaVik.Toolkit.Command.ICommandDialogUsesCannoli, CytaVik.PCDMIS.IPCDMISSchemaSupported,
       CytaVik.PCDMIS.IProbeTypeSupport
     {
        /// <summary>
        /// Globally Unique Identifier
        /// </summary>
        private static Guid m_StaticCreationGUID = new Guid("6fa94850-3931-4b25-b860-e09c85699ddc");

        /// <summary>
        /// WPFToolkitForm instance
        /// </summary>
        private WPFToolkitForm m_Dialog;

        /// <summary>
        /// Toggle holding the available output file types.
        /// </summary>
        private CytaVik.Toolkit.Command.CommandData.Toggle fileTypeToggle;

        /// <summary>
        /// Manager that fills and exports the report document.
        /// </summary>
        private ExcelDocumentManager excelDocumentManager;

        /// <summary>
        ///Use to enable or disable debug messages.
        /// </summary>
        private static bool SendDebugMessage = true;

        /// <summary>
        /// Dictionary key used to store the name of Excel Template.
        /// </summary>
        public const string ExcelTemplateNameKey = "ExcelTemplateName";

        /// <summary>
        /// Dictionary key used to store the Output Folder
        /// </summary>
        public const string OutputFolderKey = "OutputFolder";

        /// <summary>
        /// Dictionary key used to store the option that decide if the file will be Excel or CSV.
        /// </summary>
        public const string OutputFileTypeKey = "OutputFileType";

        /// <summary>
        /// Dictionary key used to use True position tolerance for X, Y and Z rows.
        /// </summary>
        public const string UseTruePositionTolForAxesKey = "UseTPTolForAxes";

        /// <summary>
        /// Dictionary key used to use Control frame for requirement of FCF and size commands.
        /// </summary>
        public const string UseControlFrameForRequirementOfFcfAndSizeCommandKey = "UseControlFrameForRequirementOfFcfAndSizeCommand";

        /// <summary>
        /// Dictionary key used to store the option that decide how will be the name of the result file.
        /// </summary>
        public const string FileNamePart1Key = "FileNamePart1";
        /// <summary>
        /// Dictionary key used to store the option that decide how will be the name of the result file.
        /// </summary>
        public const string FileNamePart2Key = "FileNamePart2";
        /// <summary>
        /// Dictionary key used to store the option that decide how will be the name of the result file.
        /// </summary>
        public const string FileNamePart3Key = "FileNamePart3";
        /// <summary>
        /// Dictionary key used to store the option that decide how will be the name of the result file.
        /// </summary>
        public const string FileNamePart4Key = "FileNamePart4";
        /// <summary>
        /// Dictionary key used to store the option that decide how will be the name of the result file.
        /// </summary>
        public const string FileNamePart5Key = "FileNamePart5";

        /// <summary>
        /// Key for list of Characteristic data
        /// </summary>
        public const string ReportLastExecutionDataKey = "ReportLastExecutionData";

        /// <summary>
        /// Dictionary key used to Report individual dimensions of features.
        /// </summary>
        public const string ReportDimensionKey = "ReportDimension";

        /// <summary>
        /// Dictionary key used to store the Key used to decide how build the name of the output file.
        /// </summary>
        public const string FileNamePart1KeyContentKey = "FileNamePart1KeyContent";
        /// <summary>
        /// Dictionary key used to store the Key used to decide how build the name of the output file.
        /// </summary>
        public const string FileNamePart2KeyContentKey = "FileNamePart2KeyContent";
        /// <summary>
        /// Dictionary key used to store the Key used to decide how build the name of the output file.
        /// </summary>
        public const string FileNamePart3KeyContentKey = "FileNamePart3KeyContent";
        /// <summary>
        /// Dictionary key used to store the Key used to decide how build the name of the output file.
        /// </summary>
        public const string FileNamePart4KeyContentKey = "FileNamePart4KeyContent";
        /// <summary>
        /// Dictionary key used to store the Key used to decide how build the name of the output file.
        /// </summary>
        public const string FileNamePart5KeyContentKey = "FileNamePart5KeyContent";

        /// <summary>
        /// Dictionary key used to store the signal that determines if the result file will be automatically open or not.
        /// </summary>
        public const string ShowReportKey = "ShowReport";

        /// <summary>
        /// Dictionary key used to store the signal that determines if the result file will be sorted or not.
        /// </summary>
        public const string CustomOrderKey = "CustomOrder";

        /// <summary>
        /// Dictionary key used to demand the use of comma as the CSV's value delimiter, even if the user's machine is configured to use semicolon.
        /// </summary>
        public const string ForceCommaAsCsvDelimiterKey = "ForceCommaAsCsvDelimiter";

        /// <summary>
        /// Explicit constructor
        /// </summary>
        /// <param name="instanceGuid">Instance GUID</param>
        /// <param name="manager">Command manager</param>
        /// <param name="id">ID</param>
        //------------------------------------------------------------------------------
        public ExcelFormReport(Guid instanceGuid, 
                               CytaVik.Toolkit.Command.ICommandManager manager, 
                               string id) : base(m_StaticCreationGUID, instanceGuid, manager, id)
        {
            //The VisibleDataPath contains Templates and Settings folder
            //The HiddenDataPath contains executions data like Statistic.xml, Measurement.xml and other temporary files.
            if (manager.PartProgramManager.CurrentSettings != null) //PC-DMIS application is running and a part program is opened.
            {
                // These paths are set only when settings are available. Otherwise they stay null
                // and the path helpers receive null.
                ProductVisibleDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemVisibleDataPath, "ExcelFormReport");
                ProductHiddenDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemHiddenDataPath, "ExcelFormReport");
            }

            //Build the dialog
            m_Dialog = new MainView(new MainViewModel(this));

            //Set initial selection for Folder combo
            OutputFolder = FileService.GetResultFolder(ProductVisibleDataPath);
        }

        //------------------------------------------------------------------------------
        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();

            string strObject = this.Get("TypeDescription") as string;
            // Only an empty description is restored. A missing (null) value is left alone.
            if (strObject != null && strObject.Length == 0)
            {
                this.Set("TypeDescription", "ExcelFormReport");
            }
        }

        /// <summary>
        /// Create all dictionary entries with their default value.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();
            this.Set("TypeDescription", "ExcelFormReport");
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(ExcelTemplateNameKey, true, true));
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(OutputFolderKey));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(UseTruePositionTolForAxesKey));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(UseControlFrameForRequirementOfFcfAndSizeCommandKey));
            // These integers are EnumFileName indices for parts 1 to 5 and are cast directly in
            // createOutputFileName.
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart1Key));
            Add(2, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart2Key));
            Add(4, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart3Key));
            Add(5, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart4Key));
            Add(0, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart5Key));
            Add(new SerializableList<string>(), ToolkitFactory.GetInstance().CreateIMetaData("CharacteristicDataList"));
            Add(new SerializableList<string>(), ToolkitFactory.GetInstance().CreateIMetaData("CustomFieldNameList"));
            // This flag and the content keys below are stored with the command, so changing a
            // default affects only newly created commands.
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(ReportLastExecutionDataKey));
            Add((int)ReportDimensionEnum.All, ToolkitFactory.GetInstance().CreateIMetaData(ReportDimensionKey));
            Add(Resources.FileNamingPartName, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart1KeyContentKey));
            Add(Resources.FileNameingSerialNumber, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart2KeyContentKey));
            Add(Resources.FileNamingDate, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart3KeyContentKey));
            Add(Resources.FileNamingTime, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart4KeyContentKey));
            Add(FileNameSegment.EmptyFileName, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart5KeyContentKey));
            // The show-report setting is registered with extra metadata flags that differ from the
            // other entries.
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(ShowReportKey, false, true, false, default(COORDS), default(COORDTYPE), false, false));
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(CustomOrderKey));
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(ForceCommaAsCsvDelimiterKey));

            InitializeFileTypeToggle();
        }

        private void InitializeFileTypeToggle()
        {
            List<string> items = new List<string>
            {
                "EXCEL",
                "CSV",
                "TXT"
            };
            // Index 0 selects EXCEL by default. The order of these strings is what the casts to
            // OutputFileTypeEnum depend on.
            this.fileTypeToggle = new CytaVik.Toolkit.Command.CommandData.Toggle(items, 0);
            this.Add(this.fileTypeToggle, ToolkitFactory.GetInstance().CreateIMetaData(OutputFileTypeKey));
        }

        /// <summary>
        /// Globally Unique Identifier of the command.
        /// </summary>
        public static Guid StaticCreationGUID
        {
            get { return m_StaticCreationGUID; }
        }

        /// <summary>
        /// On-line help file context ID
        /// </summary>
        public override uint HelpContext
        { 
            get { return 91039; }
        }

        /// <summary>
        /// Get description of command
        /// </summary>
        public static string TypeDescriptionStr
        {
            get
            {
                return Resources.ExcelFormReportDescription;
            }
        }

        /// <summary>
        /// Get name of command in menu
        /// </summary>
        public static string MenuName
        {
            get 
            {
                return Resources.ExcelFormReportMenuName;
            }
        }

        /// <summary>
        /// Property that points to the file name of the Excel template.
        /// </summary>
        public string ExcelTemplateName
        {
            get { return (string)Get(ExcelTemplateNameKey); }
            set { Set(ExcelTemplateNameKey, value); }
        }

        /// <summary>
        /// Property that points to the __currently selected__ Result Folder.
        /// </summary>
        public string OutputFolder
        {
            get { return (string)Get(OutputFolderKey); }
            set { Set(OutputFolderKey, value); }
        }

        public CytaVik.Toolkit.Command.CommandData.Toggle OutputFileTypeToggle
        {
            get { return this.Get(OutputFileTypeKey) as CytaVik.Toolkit.Command.CommandData.Toggle; }
            set { this.Set(OutputFileTypeKey, value); }
        }

        /// <summary>
        /// Property that indicates if True Position Tolerance will be used as Tol for X, Y and Z axes rows on the report.
        /// </summary>
        public bool UseTruePositionTolForAxes
        {
            get { return (bool)Get(UseTruePositionTolForAxesKey); }
            set { Set(UseTruePositionTolForAxesKey, value); }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to use control frame for simple geometric commands or not.
        /// </summary>
        public bool UseControlFrameForRequirementOfFcfAndSizeCommand
        {
            get { return (bool)Get(UseControlFrameForRequirementOfFcfAndSizeCommandKey); }
            set { Set(UseControlFrameForRequirementOfFcfAndSizeCommandKey, value); }
        }

        /// <summary>
        /// Property that indicates what (part name, serial number, date, time etc.) will be part 1 of the result file.
        /// </summary>
        public int FileNamePart1
        {
            get { return (int)Get(FileNamePart1Key); }
            set { Set(FileNamePart1Key, value); }
        }

        public string FileNamePart1KeyContent
        {
            get { return (string)Get(FileNamePart1KeyContentKey); }
            set { Set(FileNamePart1KeyContentKey, value); }
        }

        /// <summary>
        /// Property that indicates what (part name, serial number, date, time etc.) will be part 2 of the result file.
        /// </summary>
        public int FileNamePart2
        {
            get { return (int)Get(FileNamePart2Key); }
            set { Set(FileNamePart2Key, value); }
        }

        public string FileNamePart2KeyContent
        {
            get { return (string)Get(FileNamePart2KeyContentKey); }
            set { Set(FileNamePart2KeyContentKey, value); }
        }

        /// <summary>
        /// Property that indicates what (part name, serial number, date, time etc.) will be part 3 of the result file.
        /// </summary>
        public int FileNamePart3
        {
            get { return (int)Get(FileNamePart3Key); }
            set { Set(FileNamePart3Key, value); }
        }

        public string FileNamePart3KeyContent
        {
            get { return (string)Get(FileNamePart3KeyContentKey); }
            set { Set(FileNamePart3KeyContentKey, value); }
        }

        /// <summary>
        /// Property that indicates what (part name, serial number, date, time etc.) will be part 4 of the result file.
        /// </summary>
        public int FileNamePart4
        {
            get { return (int)Get(FileNamePart4Key); }
            set { Set(FileNamePart4Key, value); }
        }
        public string FileNamePart4KeyContent
        {
            get { return (string)Get(FileNamePart4KeyContentKey); }
            set { Set(FileNamePart4KeyContentKey, value); }
        }

        /// <summary>
        /// Property that indicates what (part name, serial number, date, time etc.) will be part 5 of the result file.
        /// </summary>
        public int FileNamePart5
        {
            get { return (int)Get(FileNamePart5Key); }
            set { Set(FileNamePart5Key, value); }
        }

        public string FileNamePart5KeyContent
        {
            get { return (string)Get(FileNamePart5KeyContentKey); }
            set { Set(FileNamePart5KeyContentKey, value); }
        }


        /// <summary>
        /// Property that points to a list of all available measures on the Statistic.xml file.
        /// </summary>
        public SerializableList<string> CharacteristicDataList
        {
            get { return (SerializableList<string>)Get("CharacteristicDataList"); }
            set { Set("CharacteristicDataList", value); }
        }

        public SerializableList<string> CustomFieldNameList
        {
            get { return (SerializableList<string>)Get("CustomFieldNameList"); }
            set { Set("CustomFieldNameList", value); }
        }

        public List<string> SortedCharacteristicPcdIds
        {
            get
            {
                var result = new List<string>();
                // Both lists must be present. If either is null, an empty result is returned
                // rather than a partial one.
                if ((CharacteristicDataList == null) || (CustomFieldNameList == null))
                    return result;

                //Copy all PCD IDs
                result.AddRange(CharacteristicDataList.Select(chData => chData.Split('\x14')).Select(items => items[0]));

                return result;
            }
        }

        public List<string> DefaultCharacteristicOrderedPcdIds
        {
            get
            {
                // This reads the statistics file afresh on every access, in the order the
                // collector finds characteristics there.
                var reader = new CharacteristicDataCollector(FileService.GetStatisticXmlFile(ProductHiddenDataPath), null, false, false, false);
                return reader.CharacteristicPcdIds;
            }
        }

        public Dictionary<string, Tuple<bool, Dictionary<string, string>>> CharacteristicsDictionary
        {
            get
            {
                var result = new Dictionary<string, Tuple<bool, Dictionary<string, string>>>();
                if ((CharacteristicDataList == null) || (CustomFieldNameList == null))
                    return result;

                foreach (string CharData in CharacteristicDataList)
                {
                    // Record layout is: PCD ID, parent flag ("T" means parent), then one value per
                    // name in CustomFieldNameList, in the same order. For example,
                    // "ID1\x14T\x14A\x14B" with names [N1, N2] gives a parent with N1=A and N2=B.
                    string[] items = CharData.Split('\x14');
                    string PCD_ID = items[0];
                    // When a PCD ID appears more than once, only its first record is used.
                    if (!result.ContainsKey(PCD_ID))
                    {
                        bool _IsParentFeature = (items[1] == "T");
                        var CustomFieldValues = new Dictionary<string, string>();
                        int Index = 2;
                        // Custom values are mapped only when the value count matches the name
                        // count exactly. Otherwise the characteristic gets an empty field
                        // dictionary.
                        if (items.Length - 2 == CustomFieldNameList.Count)
                        {
                            foreach (var fieldName in CustomFieldNameList)
                            {
                                // A repeated field name is skipped without advancing Index, so
                                // later names take the value that would have gone to the repeat.
                                if (!CustomFieldValues.ContainsKey(fieldName))
                                {
                                    CustomFieldValues.Add(fieldName, items[Index]);
                                    Index++;
                                }
                            }
                        }
                        result.Add(items[0], new Tuple<bool, Dictionary<string, string>>(_IsParentFeature, CustomFieldValues));
                    }
                }

                return result;
            }
        }


        /// <summary>
        /// Path of the folder that holds the templates and settings.
        /// </summary>
        public string ProductVisibleDataPath { get; set; }
        public string ProductHiddenDataPath { get; set; }

        public bool ReportLastExecutionData
        {
            get { return (bool)Get(ReportLastExecutionDataKey); }
            set { Set(ReportLastExecutionDataKey, value); }
        }

        /// <summary>
        /// Property that indicates if Dimensions results shall be written on separated entries (columns) instead of an unified entry
        /// </summary>
        public int ReportDimension
        {
            get { return (int)Get(ReportDimensionKey); }
            set { Set(ReportDimensionKey, value); }
        }

        public bool ShowReport
        {
            get { return (bool)Get(ShowReportKey); }
            set { Set(ShowReportKey, value); }
        }

        public bool CustomOrder
        {
            get { return (bool)Get(CustomOrderKey); }
            set { Set(CustomOrderKey, value); }
        }

        public bool ForceCommaAsCsvDelimiter
        {
            get { return (bool)Get(ForceCommaAsCsvDelimiterKey); }
            set { Set(ForceCommaAsCsvDelimiterKey, value); }
        }

        string getFileNameSegment(EnumFileName enumFileNameSegment, string keyContent)
        {
            string result = "";

            // The statistics file is read once per segment. If it cannot be deserialized, every
            // segment, the date and time included, comes back empty.
            var _currentExecution = ExecutionTransaction.XmlDeserializeQdasData(FileService.GetStatisticXmlFile(ProductHiddenDataPath));
            if (_currentExecution == null)
                return result;

            switch (enumFileNameSegment)
            {
                case EnumFileName.Date:
                    var _currentDate = DateTime.Now;
                    // Only the calendar date is formatted, so time-of-day never leaks into this
                    // segment.
                    _currentDate = _currentDate.Date;
                    result = _currentDate.ToString("yyyy-MM-dd");
                    break;
                case EnumFileName.PartName:
                    result = _currentExecution.PartData.PartName;
                    break;
                case EnumFileName.RevisionNumber:
                    result = _currentExecution.PartData.RevisionNumber;
                    break;
                case EnumFileName.SerialNumber:
                    result = _currentExecution.PartData.SerialNumber;
                    break;
                case EnumFileName.Time:
                    var _currentTime = DateTime.Now;
                    // Hyphens replace colons because ':' is not allowed in Windows file names.
                    result = _currentTime.ToString("HH-mm-ss");
                    break;
                case EnumFileName.TraceField:
                    // The trace field is matched by name against keyContent. When no field
                    // matches, the segment is null and is later skipped like an empty one.
                    TraceFieldCommandElement tfItem = _currentExecution.CommandDataList.OfType<TraceFieldCommandElement>().Select(cmd => cmd).ToList().Find(item => item.Name == keyContent);
                    result = tfItem?.Value;
                    break;
                case EnumFileName.Empty:
                    break;
                default:
                    // A stored part index with no matching EnumFileName value throws. That
                    // exception is caught and logged by DoExecute, which ends the run.
                    throw new ArgumentOutOfRangeException(nameof(enumFileNameSegment), enumFileNameSegment, null);
            }

            return result;
        }

        private Dictionary<string, string> getDefaultCustomFieldValues()
        {
            var result = new Dictionary<string, string>();

            //1.- Deserialize Custom Fields File
            var _customFieldsSet = CustomFieldsSet.XmlDeserialize(FileService.GetCustomFieldXmlFileName(ProductVisibleDataPath));
            foreach (CustomField customField in _customFieldsSet.CustomFieldsList)
            {
                // Only custom fields named in CustomFieldNameList get a default. A later field
                // with the same name overwrites the earlier value.
                if (CustomFieldNameList.Any(name => name == customField.Name))
                {
                    // The default is the text of the entry currently selected for that field in
                    // the custom fields file.
                    var itemValue = customField.ValueList[customField.SelectedIndex].Text;
                    if (result.ContainsKey(customField.Name))
                    {
                        result[customField.Name] = itemValue;
                    }
                    else
                    {
                        result.Add(customField.Name, itemValue);
                    }
                }
            }

            return result;
        }

        private string createOutputFileName()
        {
            string result = string.Empty;

            string part1 = getFileNameSegment((EnumFileName)FileNamePart1, FileNamePart1KeyContent);
            string part2 = getFileNameSegment((EnumFileName)FileNamePart2, FileNamePart2KeyContent);
            string part3 = getFileNameSegment((EnumFileName)FileNamePart3, FileNamePart3KeyContent);
            string part4 = getFileNameSegment((EnumFileName)FileNamePart4, FileNamePart4KeyContent);
            string part5 = getFileNameSegment((EnumFileName)FileNamePart5, FileNamePart5KeyContent);

            // Non-empty parts are joined with "_" in order 1 to 5, with no leading or doubled
            // separator. For example, parts "PartA", "", "0042" give "PartA_0042".
            if (!string.IsNullOrEmpty(part1))
                result += part1;

            if (!string.IsNullOrEmpty(part2))
            {
                if (!string.IsNullOrEmpty(result))
                    result += "_";
                result += part2;
            }

            if (!string.IsNullOrEmpty(part3))
            {
                if (!string.IsNullOrEmpty(result))
                    result += "_";
                result += part3;
            }

            if (!string.IsNullOrEmpty(part4))
            {
                if (!string.IsNullOrEmpty(result))
                    result += "_";
                result += part4;
            }

            if (!string.IsNullOrEmpty(part5))
            {
                if (!string.IsNullOrEmpty(result))
                    result += "_";
                result += part5;
            }

            //build default name for saving file, because user didn't type one..
            string untitled = Resources.FileNameUntitled;
            string untitledPart1;
            var currentDate = DateTime.Now;
            currentDate = currentDate.Date;
            untitledPart1 = currentDate.ToString("yyyy-MM-dd");

            var currentTime = DateTime.Now;
            string untitledPart2 = currentTime.ToString("HH-mm-ss");

            // The fallback name has no separators: the untitled text, then the date, then the time
            // run together.
            string defaultName = untitled + untitledPart1 + untitledPart2;

            // An empty name or one with invalid file-name characters is replaced by the fallback,
            // and the user is told why. This dialog also appears during execution.
            if (string.IsNullOrEmpty(result))
            {
                 MessageBox.Show(Resources.FileNameEmpty, Resources.ExcelFormReportDescription, MessageBoxButton.OK);
                 result = defaultName;
            }
            else
            {
                //get the invalid characters, if any
                if (result.IndexOfAny(Path.GetInvalidFileNameChars()) != -1)
                {
                     MessageBox.Show(Resources.FileNameContainsInvalideCharacters, Resources.ExcelFormReportDescription, MessageBoxButton.OK);
                     result = defaultName;
                }
            }

            // OutputFolder is used as stored. If it ends with a backslash, the path gets a doubled
            // separator.
            result = OutputFolder + "\\" + result;

            //De acuerdo al tipo de formato
            switch ((OutputFileTypeEnum)OutputFileTypeToggle.SelectedIndex)
            {
                case OutputFileTypeEnum.EXCEL:
                    {
                        //Check if file exists with .xlsx, if not, try with .xlsm
                        string templateFile = Path.Combine(FileService.GetTemplateFolder(ProductVisibleDataPath), ExcelTemplateName + ".xlsx");
                        if (!File.Exists(templateFile))
                        {
                            templateFile = Path.Combine(FileService.GetTemplateFolder(ProductVisibleDataPath), ExcelTemplateName + ".xlsm");
                        }
                        System.IO.FileInfo templateFileInfo = new System.IO.FileInfo(templateFile);
                        result += templateFileInfo.Extension.ToLower();
                        break;
                    }

                case OutputFileTypeEnum.CSV:
                    result += ".csv";
                    break;

                case OutputFileTypeEnum.TXT:
                    result += ".txt";
                    break;

            }

            return result;
        }

        /// <summary>
        /// Creates the Statistics.xml file using the latest execution data
        /// </summary>
        /// <returns>Flag that signals if the file was successfully created</returns>
        public bool CreateStatisticsXmlFile(bool isExecutionMode = false)
        {
            // The old statistics file is deleted first. This way the existence check at the end
            // reflects only the save just made, not a leftover from an earlier run.
            if (!Directory.Exists(ProductHiddenDataPath))
                Directory.CreateDirectory(ProductHiddenDataPath);

            string statisticsXmlFileName = FileService.GetStatisticXmlFile(ProductHiddenDataPath);
            if (System.IO.File.Exists(statisticsXmlFileName))
                System.IO.File.Delete(statisticsXmlFileName);

            var partProgramManager = this.CommandManager.PartProgramManager as IPCDMISPartProgramManager;
            // While the dialog is hidden, as during execution, the statistics are taken for this
            // command. While it is shown, they are taken for the part program's current command.
            IToolkitCommand currentCommand = (m_Dialog != null && !m_Dialog.IsVisible) ? this : CommandManager.PartProgramManager.CurrentCommand;
            if (isExecutionMode)
            {
                partProgramManager?.SaveStatisticsExecutionDataToFile(statisticsXmlFileName, currentCommand, true);
            }
            else
            {
                partProgramManager?.SaveStatisticsDataToFile(statisticsXmlFileName, currentCommand, true);
            }

            // Both save calls go through a null-conditional, so a manager that is not
            // IPCDMISPartProgramManager writes nothing and this returns false.
            return System.IO.File.Exists(statisticsXmlFileName);
        }

        public static void SendDebugMessageToLogFile(IPartProgramManager partProgramManager, string message)
        {
            // Messages are dropped when debugging is off or no settings object exists. Setting
            // DebugMessage is the only logging path used here.
            if (!SendDebugMessage || (partProgramManager?.CurrentSettings == null)) return;
            partProgramManager.CurrentSettings.DebugMessage = message;
        }

        public bool IsInEditMode()
        {
            bool isEdit = false;

            // isEdit turns true as soon as the callback runs for any command found before this
            // one. With no earlier command it stays false.
            CommandManager.PartProgramManager.FindCommandBefore((CytaVik.Toolkit.Command.IToolkitCommand cmd) =>
            {
                isEdit = true; return false;
            }, this);

            return isEdit;
        }

        /// <summary>
        /// IExecute interface methods.
        /// </summary>
        public void DoBeforeExecute()
        {
            // Folders are created before execution so that the statistics file and template
            // lookups that follow have somewhere to read from and write to.
            FileService.CreateVisibleFileStructure(ProductVisibleDataPath);
            FileService.CreateHiddenFileStructure(ProductHiddenDataPath);

            // "Use Control Frame For Requirement" command should be disabled when output file contains something other than Excel workbook
            if (OutputFileTypeToggle.SelectedIndex != (int)(OutputFileTypeEnum.EXCEL))
                UseControlFrameForRequirementOfFcfAndSizeCommand = false;
        }

        public void DoExecute(IExecutionManager i_Mgr)
        {
            try
            {
                SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - Calling DoExecute(IExecutionManager i_Mgr)...");

                // Pending objects must finish first, or the statistics captured next would not
                // contain this run's results.
                i_Mgr.WaitForAllObjectsToExecute();

                //Actualiza el archivo Statistics.xml con la informacion de la ultima ejecucion
                if (!CreateStatisticsXmlFile(true))
                    //El archivo no se guardo completamente, aborta la ejecucion.
                    return;

                //Verificar que el statistics.xml y el template file existan
                string templateFile = Path.Combine(FileService.GetTemplateFolder(ProductVisibleDataPath), ExcelTemplateName + ".xlsx");
                if (!File.Exists(templateFile))
                {
                    templateFile = Path.Combine(FileService.GetTemplateFolder(ProductVisibleDataPath), ExcelTemplateName + ".xlsm");
                    if (!File.Exists(templateFile))
                    {
                        SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - ERROR: The specified template file does not exist - [" + templateFile + "]");
                        return;   //template file no encontrado, aborta la ejecucion
                    }
                }

                SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - Template file found!(" + templateFile + ")");

                if (!File.Exists(FileService.GetStatisticXmlFile(ProductHiddenDataPath)))
                {                    
                    SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - ERROR: The Statistic xml file does not exist - [" + FileService.GetStatisticXmlFile(ProductHiddenDataPath)  + "]");
                    return; //statistics.xml file no encontrado, aborta la ejecucion
                }

                string outputFileName = createOutputFileName(); //Nombre del archivo de salida.
                // At most two fill attempts are made. The loop stops at the first fill that does
                // not report NoRoomAvailable.
                int retryCount = 2;
                bool success = false;
                while (retryCount > 0)
                {
                    retryCount--;

                    // Appending into an existing report only happens for workbook output. CSV and
                    // TXT always start again from the template and overwrite the file.
                    bool appendMode = File.Exists(outputFileName) && OutputFileTypeToggle.SelectedIndex == (int)OutputFileTypeEnum.EXCEL;

                    SendDebugMessageToLogFile(i_Mgr.PartProgramManager, $"[ExcelFormReport] - outputFileName={outputFileName}, appendMode={appendMode}");

                    excelDocumentManager = new ExcelDocumentManager(appendMode ? outputFileName : templateFile,
                                            FileService.GetLayoutFileName(templateFile),
                                            FileService.GetCustomFieldXmlFileName(ProductVisibleDataPath), 
                                            SortedCharacteristicPcdIds,
                                            appendMode)
                    {
                        UseControlFrameForRequirementOfFcfAndSizeType = UseControlFrameForRequirementOfFcfAndSizeCommand,
                        UseTruePositionToleranceForAxes = UseTruePositionTolForAxes,
                        ProgramDataPath = ProductHiddenDataPath,
                        ReportDimension = (ReportDimensionEnum) ReportDimension,
                        ForceCommaAsCsvDelimiter = ForceCommaAsCsvDelimiter,
                    };

                    SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - Filling cells with Command Data...");

                    //Fill the workbook with the adequate data
                    if(excelDocumentManager.FillCellsWithPcdmisCommandData(FileService.GetStatisticXmlFile(ProductHiddenDataPath), CharacteristicsDictionary, getDefaultCustomFieldValues(), CustomOrder) == AppendMultipleRunErrorCode.NoRoomAvailable)
                    {
                        // retryCount has already been decremented, so a value of 1 means the first
                        // attempt just failed. The notice is therefore shown once, not on each
                        // failed pass.
                        if(retryCount == 1)
                        {
                            MessageBox.Show(Resources.FailedToAppendDueToNoRoomAvailable, Resources.ExcelFormReportDescription, MessageBoxButton.OK, MessageBoxImage.Information);
                        }
                            
                        // appendMode is recomputed at the top of the next pass from the same file
                        // name and file type.
                        continue;
                    }
                    else
                    {
                        success = true; // completed successfully
                        break;
                    }
                }

                // Reaching this point without success means every attempt reported
                // NoRoomAvailable. Nothing is exported and the output file is left untouched.
                if(!success)
                {
                    SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - ERROR: - " + Resources.FailedToAppendDueToNoRoomAvailable);
                    return; // Exit because there is no more room available to add a new result set to the same file. User should create a new file.
                }

                SendDebugMessageToLogFile(i_Mgr.PartProgramManager, $"[ExcelFormReport] - Exporting output file...  FileType={OutputFileTypeToggle.SelectedIndex}, FileName={outputFileName}");

                //Export the document
                bool userNotified = false;
                // Export is repeated until it succeeds, the run is automated, or the user cancels.
                // An IOException, such as the file being held open by another program, leads to a
                // prompt and another try.
                while (!userNotified)
                {
                    try
                    {
                        excelDocumentManager.Export(outputFileName, (OutputFileTypeEnum)OutputFileTypeToggle.SelectedIndex);

                        // This is set before the viewer is opened. A failure while showing the
                        // report is therefore not retried as an export failure; it falls to the
                        // outer handler.
                        userNotified = true;

                        //Open the result file
                        if (ShowReport)
                        {
                            bool useInternalViewer = true;
                            PcdmisSettingsReader reader = new PcdmisSettingsReader();
                            string registryKey = "ExcelFormReportShowReportUsingInternalExcelViewer";
                            string userConfig = string.Empty;
                            if (reader.ReadUserSetting(registryKey, ref userConfig, 0))
                                useInternalViewer = bool.Parse(userConfig);
                            
                            if (useInternalViewer)
                            {
                                Window excelWindow = new ExcelViewer.Views.MainView.MainView(new ExcelViewer.Views.MainView.MainViewModel { FullFileName = outputFileName });

                                excelWindow.ShowInTaskbar = true;

                                excelWindow.Show();
                            }
                            else
                            {
                                // Launching the default application runs on a worker task so
                                // execution is not held up while the shell starts it.
                                Task.Run(() => Process.Start(outputFileName));
                            }
                        }
                    }
                    catch (IOException)
                    {
                        SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - Result file is opened, ask user to close...  Done!");
                        var partProgramManager = (IPCDMISPartProgramManager)this.CommandManager.PartProgramManager;
                        // Automated runs cannot answer a dialog. The export is given up and the
                        // existing file stays as it was.
                        if (partProgramManager.IsAutomated())
                            //In automation mode, we can't show MessageBox, so result file will not be updated.
                            break;

                        if (MessageBox.Show(Resources.ResultFileOpened, Resources.Warning, MessageBoxButton.OKCancel, MessageBoxImage.Warning) == MessageBoxResult.Cancel)
                        {
                            SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - User clicked Cancel button...  Done!");
                            break;
                        } 
                    }
                }

                SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - Calling DoExecute(IExecutionManager i_Mgr)...  Done!");
            }
            catch (Exception ex)
            {
                SendDebugMessageToLogFile(i_Mgr.PartProgramManager, "[ExcelFormReport] - ERROR: handled exception - " + ex.Message);
            }
        }

        /// <summary>
        /// Execution is complete
        /// </summary>
        //------------------------------------------------------------------------------
        public void DoAfterExecute()
        {
        }

        //------------------------------------------------------------------------------
        public WPFToolkitForm Dialog
        {
            get { return m_Dialog; }
        }

        //------------------------------------------------------------------------------
        public string Template
        {
            get { return "ExcelFormReport.xml"; }
        }

        public int SupportedProbeTypes
        {
            get
            {
                return (int)PCDMISProbeTypes.PT_ALL;
            }
        }

        public bool IsSchemaSupported(long schema)
        {
            // Part programs with a schema below 6515 are not supported by this command.
            return 6515 <= schema;
        }

        public void initializeRegistryKeys()
        {
            PcdmisSettingsWriter writer = new PcdmisSettingsWriter();
            Setting setting = new Setting
            {
                Section = "ExcelFormReport",
                Entry = "ShowReportUsingInternalExcelViewer",
                GuidEntry = "b5500f30-f07e-4fb0-b57d-8e29ed5c46c0",
                OriginalValue = "true",
                DataType = DataTypes.Boolean,
                AccessLevel = AccessLevel.Automation,
                Group = Group.General,
                DefaultValues = new string[] { "true", "true", "true", "true" },
                IsEnabled = true,
            };

            // The search key is the section and entry concatenated. It matches the name read back
            // in DoExecute when deciding which viewer to use.
            setting.SearchKey = setting.Section + setting.Entry;
            // An existing user value is kept, so the default "true" applies only on first
            // registration.
            writer.WriteUserSettingIfNotExist(setting);
        }
    }
}
