/*
 * Edits the link between an Excel template (.xlsx or .xlsm) and report content. Cells are mapped
 * to data items, sheet regions are marked as data, non-data, multi-run and footer areas, and the
 * characteristics to report are chosen and given custom-field values. The owning command supplies
 * saved state through ReadFromCommand and takes it back through SaveToCommand. Choosing a template
 * loads the workbook, overlays its layout file and repaints the marked areas. Characteristics flow
 * from a statistics XML file into a private list, then into the UserDefinedCharacteristics rows
 * shown in the grid, and grid edits go back through UpdateCustomFieldsForCharacteristics(false).
 * Each change to a custom field definition updates the node list, then the used-field list, then
 * the rows.
 */
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using ExcelFormReport.Properties;
using ExcelFormReport.Services;
using ExcelFormReport.Views.MainView.Commands;
using ExcelFormReport.Views.MainView.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using PcdmisToolKit.CustomCommandFramework;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;
using Telerik.Windows.Documents.Spreadsheet.Model;
using CytaVik.CustomCommands;
using CytaVik.PCDLRN;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MeasurementResults.Utilities;
using CytaVik.Toolkit.PartProgram;

namespace ExcelFormReport.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Assigned from outside this class. While it is null or not visible, the FilterString,
        /// ReportLastExecutionData and CustomOrder setters only store their values, and
        /// ReloadUserDefinedCharacteristics skips rebuilding the column collections.
        /// </summary>
        public MainView MainWindow;
        public int ReportColumnIndex;
        const int CustomFieldStartColumnIndex = 3;
        /// <summary>
        /// Set by the ActiveTemplateName setter: true when the template was resolved to the .xlsm
        /// file rather than the .xlsx file.
        /// </summary>
        bool isTemplateMacroEnabledWorkSheet = false;

        #region Properties
        /// <summary>
        /// Stored upper-cased. A null value stays null because of the null-conditional call, so
        /// InitializeData can clear it.
        /// </summary>
        public string ID
        {
            get { return Get<string>("ID"); }
            set
            {
                value = value?.ToUpper();
                Set(value);
            }
        }
        public CytaVik.CustomCommands.ExcelFormReport OwnerCommand { get; }
        public string ActiveTemplateName
        {
            get { return Get<string>("ActiveTemplateName"); }
            set
            {
                // The outgoing name is read before Set, so that the save prompt below can write
                // the layout for the template being left rather than the one being opened. The
                // return value of Set is ignored, so assigning the same name again still reloads
                // the file.
                string templateName = ActiveTemplateName;
                Set(value);
                try
                {
                    // A null or empty name only marks no file as open. It returns before any file
                    // lookup or save prompt, which is why the constructor and InitializeData can
                    // use it to reset the editor.
                    if (string.IsNullOrEmpty(value))
                    {
                        IsFileOpened = false;
                        return;
                    }
                    // The .xlsx file is tried first and the .xlsm file second. With a name
                    // "Form1", Form1.xlsx wins when both files exist.
                    string fileName = Path.Combine(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), value + ".xlsx");
                    if (!File.Exists(fileName))
                    {
                        fileName = Path.Combine(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), value + ".xlsm");
                        // When neither file exists, the new name stays stored but the workbook,
                        // mappings and areas of the earlier template remain loaded.
                        if (!File.Exists(fileName)) return;
                    }
                    // Unsaved layout edits are offered for saving only when the user answers Yes.
                    // Answering No discards them, because the new template's layout replaces the
                    // mappings below.
                    if (IsTemplateLayoutChanged && MessageBox.Show(Resources.WarningSaveModifiedLayoutFile, Resources.ExcelFormReportDescription, MessageBoxButton.YesNo, MessageBoxImage.Exclamation) == MessageBoxResult.Yes)
                    {
                        // The previous template's path is resolved with the same .xlsx-then-.xlsm
                        // rule, so the layout file is written next to the template it describes.
                        string prevFileName = Path.Combine(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), templateName + ".xlsx");
                        if (!File.Exists(prevFileName))
                        {
                            prevFileName = Path.Combine(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), templateName + ".xlsm");
                        }
                        FileService.CreateTemplateLayoutFile(prevFileName, CellMappings, MultiRunRanges, DataAreaCellRanges, NonDataAreaIndices, FooterTableAreaCellRanges);
                    }

                    FileInfo bobbyFile = new FileInfo(fileName);
                    isTemplateMacroEnabledWorkSheet = bobbyFile.Extension.ToLower() == ".xlsm" ? true : false;
                    // Order matters here. The layout overlay needs the loaded workbook to style
                    // cells. The used-field list needs the new CellMappings. The grid rows need
                    // the used-field list.
                    if (readExcelFile(fileName))
                    {
                        readLayoutXmlFile(fileName);
                        UpdateUsedCustomFieldNameList();
                        ReloadUserDefinedCharacteristics();
                        IsTemplateLayoutChanged = false;
                    }
                }
                catch (Exception ex)
                {
                    // Any failure while switching is reported in a message box and not rethrown.
                    // ActiveTemplateName keeps the new value even though loading may have stopped
                    // partway.
                    MessageBox.Show(ex.Message, Resources.ExcelFormReportDescription, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
            }
        }
        public ObservableCollection<string> ExcelFileList
        {
            get { return Get<ObservableCollection<string>>("ExcelFileList"); }
            set { Set(value); }
        }
        public bool IsFileOpened { get { return Get<bool>("IsFileOpened"); } set { Set(value); } }

        public bool IsTemplateLayoutChanged { get { return Get<bool>("IsTemplateLayoutChanged"); } set { Set(value); } }

        public CustomFieldsSet CustomFieldsSet { get { return Get<CustomFieldsSet>("CustomFieldsSet"); } set { Set(value); } }

        public ReportSettings ReportSettings { get { return Get<ReportSettings>("ReportSettings"); } set { Set(value); } }

        public CellMappings CellMappings { get { return Get<CellMappings>("CellMappings"); } set { Set(value); } }

        public Dictionary<string, List<CellRange>> MultiRunRanges { get { return Get<Dictionary<string, List<CellRange>>>("MultiRunRanges"); } set { Set(value); } }

        /// <summary>
        /// Saves the cell range for each loaded workSheet
        /// </summary>
        public Dictionary<string, CellRange> DataAreaCellRanges { get { return Get<Dictionary<string, CellRange>>("DataAreaCellRanges"); } set { Set(value); } }

        /// <summary>
        /// Saves the non-data area indices for each loaded workSheet
        /// </summary>
        public Dictionary<string, List<int>> NonDataAreaIndices { get { return Get<Dictionary<string, List<int>>>("NonDataAreaIndices"); } set { Set(value); } }

        public Dictionary<string, CellRange> FooterTableAreaCellRanges { get { return Get<Dictionary<string, CellRange>>("FooterTableAreaCellRanges"); } set { Set(value); } }
        /// <summary>
        /// When nothing is stored, each read builds a fresh empty Workbook. Edits made to such an
        /// instance are not kept between reads.
        /// </summary>
        public Workbook Workbook { get { return Get<Workbook>("Workbook") ?? new Workbook(); } set { Set(value); } }

        public NodeDataObservableCollection NodeList { get { return Get<NodeDataObservableCollection>("NodeList"); } set { Set(value); } }
        public NodeData SelectedNode { get { return Get<NodeData>("SelectedNode"); } set { Set(value); } }
        public NodeData DroppedObject { get { return Get<NodeData>("DroppedObject"); } set { Set(value); } }
        public UserDefinedCharacteristicCollection UserDefinedCharacteristics { get { return Get<UserDefinedCharacteristicCollection>("UserDefinedCharacteristics"); } set { Set(value); } }
        public UserDefinedCharacteristicCollection MarkedUserDefinedCharacteristics { get { return Get<UserDefinedCharacteristicCollection>("MarkedUserDefinedCharacteristics"); } set { Set(value); } }
        public bool HaveMarkedItems { get { return Get<bool>("HaveMarkedItems"); } set { Set(value); } }
        public bool AllUserDefinedCharacteristicsSelected { get { return Get<bool>("AllUserDefinedCharacteristicsSelected"); } set { Set(value); } }
        /// <summary>
        /// Collects distinct names of mapped cells whose item key is CustomField, in first-seen
        /// order across all sheets' mappings. A field referenced in several cells appears once. The
        /// list is rebuilt on every read.
        /// </summary>
        public List<string> ReferredCustomFields
        {
            get
            {
                var referedFields = new List<string>();
                foreach (var cellMapping in CellMappings)
                {
                    foreach (var mappedContent in cellMapping.Values)
                    {
                        if (mappedContent.Key == DataTypeEnum.CustomField.ToString() && !referedFields.Contains(mappedContent.Name))
                        {
                            referedFields.Add(mappedContent.Name);
                        }
                    }
                }

                return referedFields;
            }
        }

        /// <summary>
        /// Names of defined custom fields that the template references, in CustomFieldsSet order.
        /// They decide which fields each characteristic carries and are saved to the command.
        /// </summary>
        readonly List<string> usedCustomFieldNameList = new List<string>();
        /// <summary>
        /// Characteristic data behind the grid rows. SaveToCommand serializes this list, not the
        /// rows, so grid edits must be written back into it first.
        /// </summary>
        readonly List<Characteristic> characteristics = new List<Characteristic>();

        public bool IsEdit { get { return Get<bool>("IsEdit"); } set { Set(value); } }
        public readonly List<string> ExistingCommmandsId = new List<string>();
        public HelpTopicClass HelpTopic { get { return Get<HelpTopicClass>("HelpTopic"); } set { Set(value); } }

        public int DisplayPrecision { get => Get<int>(); set => Set(value); }

        public int MaxLimitOfSelection { get => 1000; }

        public string FilterString
        {
            get => Get<string>();
            set
            {
                // Filtering runs only when the value actually changed and the window is shown.
                // Otherwise the string is stored without touching the grid.
                if (Set(value) && MainWindow != null && MainWindow.Visibility == Visibility.Visible)
                {
                    this.UserDefinedCharacteristics.FilterByPCDID(value);
                    (MainWindow.FindResource("UserDefinedViewSource") as System.Windows.Data.CollectionViewSource).View.Refresh();
                    // AllowDrop depends on the filter, so drag-and-drop reordering is re-evaluated
                    // whenever the filter changes.
                    RaisePropertyChanged(nameof(AllowDrop));
                }
            }
        }

        public ObservableCollection<string> CustomizedFieldHeaders { get => Get<ObservableCollection<string>>(); set => Set(value); }

        public ObservableCollection<KeyValuePair<string, ObservableCollection<string>>> CustomizedColumnSources { get => Get<ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>>(); set => Set(value); }
        #endregion

        #region Initialization
        /// <summary>
        /// Step order in the constructor carries dependencies. The commands are wired, then the
        /// collections are created, then the custom field set is read, and only then does
        /// ReadFromCommand load the template and ReportSettings. InitializeCharacteristics reads
        /// ReportSettings, so it must follow ReadFromCommand.
        /// </summary>
        public MainViewModel(CytaVik.CustomCommands.ExcelFormReport command)
        {
            this.OwnerCommand = command;
            HelpTopic = new HelpTopicClass() { Topic = 91039, HelpManager = ((IToolkitManager)OwnerCommand.CommandManager).PartProgramManager.HelpManager };
            //register commands
            ReportSettingsCommand = new ReportSettingsCommand().Wire(this);
            ClearReferenceCommand = new ClearReferenceCommand().Wire(this);

            SetAsMultiRunAreaCommand = new SetAsMultiRunAreaCommand().Wire(this);
            ClearMultiRunAreaCommand = new ClearMultiRunAreaCommand().Wire(this);

            SetAsDataAreaCommand = new SetAsDataAreaCommand().Wire(this);
            ClearDataAreaCommand = new ClearDataAreaCommand().Wire(this);

            SetAsNonDataAreaCommand = new SetAsNonDataAreaCommand().Wire(this);
            ClearNonDataAreaCommand = new ClearNonDataAreaCommand().Wire(this);

            SetAsFooterTableAreaCommand = new SetAsFooterTableAreaCommand().Wire(this);
            ClearFooterTableAreaCommand = new ClearFooterTableAreaCommand().Wire(this);

            AddCustomFieldCommand = new AddCustomFieldCommand().Wire(this);
            EditCustomFieldCommand = new EditCustomFieldCommand().Wire(this);
            RemoveCustomFieldCommand = new RemoveCustomFieldCommand().Wire(this);
            UpdateSelectAllCheckBoxCommand = new UpdateSelectAllCheckBoxCommand().Wire(this);
            ChangeSelectionCommand = new ChangeSelectionCommand().Wire(this);

            SortByLastSavedOrderCommand = new SortByLastSavedOrderCommand().Wire(this);
            SortByMeasureOrderCommand = new SortByMeasureOrderCommand().Wire(this);
            MarkCommand = new MarkCommand().Wire(this);
            MoveToTopCommand = new MoveToTopCommand().Wire(this);
            MoveToBottomCommand = new MoveToBottomCommand().Wire(this);
            MoveUpCommand = new MoveUpCommand().Wire(this);
            MoveDownCommand = new MoveDownCommand().Wire(this);
            MoveHereCommand = new MoveHereCommand().Wire(this);

            // A provisional ID; ReadFromCommand later replaces it with the command's own ID.
            ID = Resources.ExcelFormReportIDPrefix;
            // The empty name returns early in the setter, so nothing here depends on CellMappings,
            // which is not created yet.
            ActiveTemplateName = "";
            CellMappings = new CellMappings();
            // NodeList must exist before ReadFromCommand, which walks it for trace keys and checks
            // mapped trace and custom field cells against it.
            NodeList = NodeDataObservableCollection.GetInitializedInstance();
            MultiRunRanges = new Dictionary<string, List<CellRange>>();
            DataAreaCellRanges = new Dictionary<string, CellRange>();
            NonDataAreaIndices = new Dictionary<string, List<int>>();
            FooterTableAreaCellRanges = new Dictionary<string, CellRange>();
            UserDefinedCharacteristics = new UserDefinedCharacteristicCollection();
            MarkedUserDefinedCharacteristics = new UserDefinedCharacteristicCollection();
            CustomizedColumnSources = new ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>();
            CustomizedFieldHeaders = new ObservableCollection<string>();
            // The folder structure is created before listing, so that the template folder exists.
            // The list holds files matching either extension.
            FileService.CreateVisibleFileStructure(OwnerCommand.ProductVisibleDataPath);
            ExcelFileList = FileService.GetFiles(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), "xlsx|xlsm").ToObservableCollection();
            // The custom field definitions have to be loaded before ReadFromCommand, because
            // loading the template builds the used-field list from CustomFieldsSet.
            ReadCustomFieldSetFromFile();
            // A fallback precision; ReadFromCommand overwrites it from the current part program
            // settings.
            DisplayPrecision = 6;
            ReadFromCommand();
            InitializeCharacteristics();
            ReloadUserDefinedCharacteristics();
            OwnerCommand.initializeRegistryKeys();
        }

        /// <summary>
        /// Resets the editor for reuse. A null template name marks no file as opened, and a null
        /// Workbook makes the getter hand out empty workbooks. MultiRunRanges and
        /// NonDataAreaIndices are cleared here as well.
        /// </summary>
        public void InitializeData()
        {
            // A null ID and a null template name both pass their setters' null handling. The
            // template setter returns before the save prompt, and IsTemplateLayoutChanged is reset
            // right after.
            ID = null;
            ActiveTemplateName = null;
            Workbook = null;
            IsTemplateLayoutChanged = false;
            // Clearing the filter through its property, rather than directly, also refilters the
            // grid when the window is visible.
            FilterString = null;
            CellMappings.Clear();
            DataAreaCellRanges.Clear();
            FooterTableAreaCellRanges.Clear();
            MultiRunRanges.Clear();
            NonDataAreaIndices.Clear();
            UserDefinedCharacteristics.Clear();
            FileService.CreateVisibleFileStructure(OwnerCommand.ProductVisibleDataPath);
            ExcelFileList = FileService.GetFiles(FileService.GetTemplateFolder(OwnerCommand.ProductVisibleDataPath), "xlsx|xlsm").ToObservableCollection();
            ReadCustomFieldSetFromFile();
        }

        /// <summary>
        /// IsEdit falls back to false when there is no owning command.
        /// </summary>
        public void CheckInEditMode()
        {
            IsEdit = false;
            if (OwnerCommand != null)
            {
                IsEdit = OwnerCommand.IsInEditMode();
            }
        }

        /// <summary>
        /// Copies the command's saved state into the view model. Assigning ActiveTemplateName loads
        /// the template and its layout as a side effect. Properties with guarded setters, such as
        /// ReportLastExecutionData and CustomOrder, do no extra work while MainWindow is null.
        /// </summary>
        public void ReadFromCommand()
        {
            if (OwnerCommand == null) return;
            DisplayPrecision = ((IToolkitManager)OwnerCommand.CommandManager).PartProgramManager.CurrentSettings.DisplayPrecision;
            ID = OwnerCommand.ID;
            ActiveTemplateName = OwnerCommand.ExcelTemplateName;
            // In edit mode the command's output folder is kept even if empty. Otherwise an empty
            // folder falls back to the product result folder. The control-frame option is kept
            // only when the output type toggle is at index 0, so for any other type it reads
            // false.
            ReportSettings = new ReportSettings
            {
                OutputFolder = IsEdit || !string.IsNullOrEmpty(OwnerCommand.OutputFolder) ? OwnerCommand.OutputFolder : FileService.GetResultFolder(OwnerCommand.ProductVisibleDataPath),
                OutputFileType = (OutputFileTypeEnum)OwnerCommand.OutputFileTypeToggle.SelectedIndex,
                UseTruePositionTolForAxes = OwnerCommand.UseTruePositionTolForAxes,
                UseControlFrameForRequirementOfFcfAndSizeCommand = OwnerCommand.OutputFileTypeToggle.SelectedIndex == 0 && OwnerCommand.UseControlFrameForRequirementOfFcfAndSizeCommand,
                ShowReport = OwnerCommand.ShowReport
            };
            // Only the children of the first TraceField category node become file name options;
            // the loop stops there.
            var traceKeys = new List<string>();
            foreach (var node in NodeList)
            {
                if (node.Type == DataTypeEnum.TraceField)
                {
                    foreach (var key in node.Nodes)
                    {
                        traceKeys.Add(key.Text);
                    }
                    break;
                }
            }
            foreach (var key in traceKeys)
            {
                ReportSettings.FileNameOptions.Add(new FileNameSegment(EnumFileName.TraceField, key));
            }
            // The five file name parts are stored on the command as integers and cast back to
            // EnumFileName with their key text. SaveToCommand writes the same pairs back.
            ReportSettings.FileNameSegment1 = new FileNameSegment((EnumFileName)OwnerCommand.FileNamePart1, OwnerCommand.FileNamePart1KeyContent);
            ReportSettings.FileNameSegment2 = new FileNameSegment((EnumFileName)OwnerCommand.FileNamePart2, OwnerCommand.FileNamePart2KeyContent);
            ReportSettings.FileNameSegment3 = new FileNameSegment((EnumFileName)OwnerCommand.FileNamePart3, OwnerCommand.FileNamePart3KeyContent);
            ReportSettings.FileNameSegment4 = new FileNameSegment((EnumFileName)OwnerCommand.FileNamePart4, OwnerCommand.FileNamePart4KeyContent);
            ReportSettings.FileNameSegment5 = new FileNameSegment((EnumFileName)OwnerCommand.FileNamePart5, OwnerCommand.FileNamePart5KeyContent);
            ReportLastExecutionData = OwnerCommand.ReportLastExecutionData;
            ReportDimension = OwnerCommand.ReportDimension;
            // True only for a non-null, non-empty list of sorted PCD IDs.
            HasSortedPcdIds = OwnerCommand.SortedCharacteristicPcdIds != null && OwnerCommand.SortedCharacteristicPcdIds.Count != 0 ? true : false;
            this.CustomOrder = OwnerCommand.CustomOrder;
        }

        /// <summary>
        /// Writes the editor state back to the command. Both lists are cleared and rebuilt rather
        /// than merged, so entries for characteristics no longer present are dropped. Grid edits
        /// reach CharacteristicDataList only if UpdateCustomFieldsForCharacteristics(false) ran
        /// first.
        /// </summary>
        public void SaveToCommand()
        {
            if (OwnerCommand != null)
            {
                OwnerCommand.ID = ID;
                OwnerCommand.ExcelTemplateName = ActiveTemplateName;
                OwnerCommand.OutputFolder = ReportSettings.OutputFolder;
                OwnerCommand.OutputFileTypeToggle.SelectedIndex = (int)ReportSettings.OutputFileType;
                OwnerCommand.FileNamePart1 = (int)ReportSettings.FileNameSegment1.Type;
                OwnerCommand.FileNamePart1KeyContent = ReportSettings.FileNameSegment1.KeyName;
                OwnerCommand.FileNamePart2 = (int)ReportSettings.FileNameSegment2.Type;
                OwnerCommand.FileNamePart2KeyContent = ReportSettings.FileNameSegment2.KeyName;
                OwnerCommand.FileNamePart3 = (int)ReportSettings.FileNameSegment3.Type;
                OwnerCommand.FileNamePart3KeyContent = ReportSettings.FileNameSegment3.KeyName;
                OwnerCommand.FileNamePart4 = (int)ReportSettings.FileNameSegment4.Type;
                OwnerCommand.FileNamePart4KeyContent = ReportSettings.FileNameSegment4.KeyName;
                OwnerCommand.FileNamePart5 = (int)ReportSettings.FileNameSegment5.Type;
                OwnerCommand.FileNamePart5KeyContent = ReportSettings.FileNameSegment5.KeyName;
                OwnerCommand.UseTruePositionTolForAxes = ReportSettings.UseTruePositionTolForAxes;
                OwnerCommand.UseControlFrameForRequirementOfFcfAndSizeCommand = ReportSettings.UseControlFrameForRequirementOfFcfAndSizeCommand;
                OwnerCommand.ReportLastExecutionData = ReportLastExecutionData;
                OwnerCommand.ReportDimension = ReportDimension;
                OwnerCommand.ShowReport = ReportSettings.ShowReport;
                OwnerCommand.CharacteristicDataList.Clear();
                OwnerCommand.CustomFieldNameList.Clear();
                foreach (var name in usedCustomFieldNameList)
                {
                    OwnerCommand.CustomFieldNameList.Add(name);
                }
                foreach (var characteristic in characteristics)
                {
                    // Each entry is the PCD ID, then T or F for selection, then each custom field
                    // value, all joined by the U+0014 character. For example, ID "D1", selected,
                    // with values "A" and "B" gives D1, T, A, B. The values carry no field names;
                    // names are saved separately in CustomFieldNameList.
                    var characteristicString = characteristic.PcdId;
                    characteristicString += "\u0014";
                    characteristicString += characteristic.IsSelected ? "T" : "F";
                    foreach (var field in characteristic.CustomFields)
                    {
                        characteristicString += "\u0014";
                        characteristicString += field.Value;
                    }
                    OwnerCommand.CharacteristicDataList.Add(characteristicString);
                }
                OwnerCommand.CustomOrder = CustomOrder;
            }
        }

        /// <summary>
        /// For TraceField and CustomField, finds the category node of that type and returns its
        /// child whose Text equals name. For any other type, returns the first node of that type
        /// and ignores name. Returns null when nothing matches.
        /// </summary>
        private static NodeData findNodeData(IEnumerable<NodeData> nodeList, DataTypeEnum type, string name = "")
        {
            foreach (var node in nodeList)
            {
                if (type == DataTypeEnum.TraceField || type == DataTypeEnum.CustomField)
                {
                    if (node.Type == type)
                    {
                        var subNodes = node.Nodes;
                        // A category node with no children ends the search at once with null.
                        if (subNodes == null || subNodes.Count == 0) return null;

                        foreach (var nodeCategory in subNodes)
                        {
                            if (nodeCategory.Text == name) return nodeCategory;
                        }
                    }
                }
                else
                {
                    if (node.Type == type) return node;
                }
            }
            return null;
        }

        public void UpdateTraceFieldItemsforNodeList()
        {
            // When no trace field keys are available, the node list is left untouched.
            var traceFieldList = ((IToolkitManager)OwnerCommand.CommandManager).PartProgramManager.CurrentSettings.AllAboveTraceFieldKeys;
            if (traceFieldList == null) return;

            NodeList.ImportTraceFields(traceFieldList);
        }

        public void UpdateCustomFieldItemsforNodeList()
        {
            // After the custom field nodes are rebuilt, mapped custom field cells are recoloured,
            // so that references to deleted fields show the error colour.
            NodeList.ImportCustomFields(CustomFieldsSet);
            verifyCustomFieldItemsInCellMappings();
        }

        public void ReadCustomFieldSetFromFile()
        {
            // When the file is missing, CustomFieldsSet keeps its current value.
            if (!File.Exists(FileService.GetCustomFieldXmlFileName(OwnerCommand.ProductVisibleDataPath))) return;
            CustomFieldsSet = CustomFieldsSet.XmlDeserialize(FileService.GetCustomFieldXmlFileName(OwnerCommand.ProductVisibleDataPath));
            // Runs after every load, so that option check states match the deserialized
            // selections.
            CustomFieldsSet.UpdateValueOptionCheckStatus();
        }
        /// <summary>
        /// Rebuilds the characteristic list from the statistics file, ordered by the command's
        /// sorted PCD IDs and CustomOrder. Nothing changes when the file is absent. ReportSettings
        /// must already be set, because two of its options are passed to the collector.
        /// </summary>
        public void InitializeCharacteristics()
        {
            if (!File.Exists(FileService.GetStatisticXmlFile(OwnerCommand.ProductHiddenDataPath))) { return; }
            var dataCollector = new CharacteristicDataCollector(FileService.GetStatisticXmlFile(OwnerCommand.ProductHiddenDataPath),
                OwnerCommand.SortedCharacteristicPcdIds,
                ReportSettings.UseControlFrameForRequirementOfFcfAndSizeCommand,
                ReportSettings.UseTruePositionTolForAxes, CustomOrder);
            // The collector first gives each characteristic the used custom fields with their
            // defaults. Saved values then overwrite them below.
            dataCollector.UpdateCustomField(CustomFieldsSet, usedCustomFieldNameList);
            var characteristicsDictionary = OwnerCommand.CharacteristicsDictionary;
            characteristics.Clear();
            foreach (var characteristic in dataCollector.Characteristics)
            {
                // Saved selection and field values apply only to characteristics whose PCD ID is
                // still present. Only fields the characteristic already carries are overwritten,
                // so saved values of fields no longer used are dropped.
                if (characteristicsDictionary.ContainsKey(characteristic.PcdId))
                {
                    var selected = characteristicsDictionary[characteristic.PcdId].Item1;
                    characteristic.IsSelected = selected;
                    var customFields = characteristicsDictionary[characteristic.PcdId].Item2;
                    foreach (var fieldName in customFields.Keys)
                    {
                        if (characteristic.CustomFields.ContainsKey(fieldName))
                        {
                            characteristic.CustomFields[fieldName] = customFields[fieldName];
                        }
                    }
                }
                characteristics.Add(characteristic);
            }
        }

        /// <summary>
        /// With true, trims or extends each characteristic's fields to match the used-field list.
        /// With false, copies grid rows back into the characteristic list.
        /// </summary>
        public void UpdateCustomFieldsForCharacteristics(bool initialized = true)
        {
            if (initialized)
            {
                if (characteristics == null) return;
                foreach (var characteristic in characteristics)
                {
                    var customFields = new Dictionary<string, string>();
                    // A kept field retains its value. A missing field takes its definition's
                    // selected option. For used fields Op and Shift, a characteristic holding Op=A
                    // and Old=x, and Shift options Day and Night with index 1 selected, this ends
                    // as Op=A and Shift=Night. A name with no definition is left out.
                    foreach (var fieldName in usedCustomFieldNameList)
                    {
                        if (characteristic.CustomFields.ContainsKey(fieldName))
                        {
                            customFields.Add(fieldName, characteristic.CustomFields[fieldName]);
                        }
                        else
                        {
                            CustomField field = CustomFieldsSet.CustomFieldsList.Find(delegate (CustomField cf)
                            {
                                return cf.Name == fieldName;
                            });
                            if (field != null) customFields.Add(fieldName, field.ValueList[field.SelectedIndex].Text);
                        }
                    }
                    characteristic.CustomFields.Clear();
                    foreach (var customField in customFields)
                    {
                        characteristic.CustomFields.Add(customField.Key, customField.Value);
                    }
                }
            }
            else
            {
                // The write-back needs both rows and characteristics. With either one empty, the
                // list stays as it is.
                if (UserDefinedCharacteristics.Count < 1 || characteristics.Count < 1) { return; }
                var newCharacteristics = new List<Characteristic>();
                foreach (var userDefinedCharacteristic in UserDefinedCharacteristics)
                {
                    var pcdId = userDefinedCharacteristic.PCDID;
                    // Characteristics are matched to rows by PCD ID, so the list takes the grid's
                    // order. A characteristic with no matching row is dropped.
                    var characteristic = characteristics.FirstOrDefault(ch => ch.PcdId == pcdId);
                    if (characteristic != null) newCharacteristics.Add(characteristic);
                }
                for (var i = 0; i < UserDefinedCharacteristics.Count; i++)
                {
                    newCharacteristics[i].IsSelected = UserDefinedCharacteristics[i].NeedsReport;
                    // Row values are copied only into fields the characteristic already has; other
                    // columns are ignored.
                    if (newCharacteristics[i].CustomFields.Count > 0)
                    {
                        foreach (var field in UserDefinedCharacteristics[i].CustomizedFields)
                        {
                            if (newCharacteristics[i].CustomFields.ContainsKey(field.Key))
                            {
                                newCharacteristics[i].CustomFields[field.Key] = field.Value.DisplayValue;
                            }
                        }
                    }
                }
                characteristics.Clear();
                characteristics.AddRange(newCharacteristics);
            }
        }

        /// <summary>
        /// Rebuilds the used-field list as the defined fields, in set order, that are referenced by
        /// mapped cells. It then resyncs every characteristic's fields to that list.
        /// </summary>
        public void UpdateUsedCustomFieldNameList()
        {
            usedCustomFieldNameList.Clear();
            var referedCustomList = ReferredCustomFields;
            foreach (var field in CustomFieldsSet.CustomFieldsList)
            {
                if (referedCustomList.Contains(field.Name)) usedCustomFieldNameList.Add(field.Name);
            }
            UpdateCustomFieldsForCharacteristics();
        }
        public void WriteCustomFieldSetToFile()
        {
            // Writes to the same file that ReadCustomFieldSetFromFile reads.
            CustomFieldsSet.XmlSerialize(FileService.GetCustomFieldXmlFileName(OwnerCommand.ProductVisibleDataPath));
        }
        /// <summary>
        /// Imports the file into Workbook, then protects it and marks a file as open.
        /// </summary>
        private bool readExcelFile(string fileName)
        {
            try
            {
                Workbook = ExcelDocumentManager.ImportExcelFile(fileName);
                if (Workbook == null) return false;
            }
            catch (Exception)
            {
                // When the direct import throws, the file is copied to a temporary file with the
                // same extension, imported from there, and the copy is deleted. An empty temporary
                // name gives false.
                var bobby = new FileInfo(fileName);
                var extension = bobby.Extension;
                var temporaryFileName = ExcelDocumentManager.CopyFileToTemporaryFile(fileName, extension);
                if (string.IsNullOrEmpty(temporaryFileName)) return false;
                Workbook = ExcelDocumentManager.ImportExcelFile(temporaryFileName);
                if (Workbook == null) return false;
                File.Delete(temporaryFileName);
            }
            // Protection is applied on every successful load, so edits through
            // FillReferenceItemInCell must unprotect first.
            protectWorkbook(Workbook);
            IsFileOpened = true;
            return true;
        }

        /// <summary>
        /// Paints every stored area in this order: data, non-data, multi-run, footer. Where areas
        /// overlap, the later kind is painted last. Sheet names with no sheet in the workbook are
        /// skipped by the null checks in each draw method.
        /// </summary>
        private void drawAreasForAllSheets()
        {
            foreach (var sheetName in DataAreaCellRanges.Keys)
            {
                drawDataArea(Workbook.Worksheets[sheetName]);
            }
            foreach (var sheetName in NonDataAreaIndices.Keys)
            {
                drawNoDataAreas(Workbook.Worksheets[sheetName]);
            }
            foreach (var sheetName in MultiRunRanges.Keys)
            {
                drawRepeatableFieldArea(Workbook.Worksheets[sheetName]);
            }
            foreach (var sheetName in FooterTableAreaCellRanges.Keys)
            {
                drawFooterArea(Workbook.Worksheets[sheetName]);
            }
        }

        /// <summary>
        /// The sheet is looked up again by name in the current Workbook. With remove true, all four
        /// area kinds are painted back to the plain cell colour.
        /// </summary>
        public void drawAreasForSheet(Worksheet workSheet, bool remove = false)
        {
            drawDataArea(Workbook.Worksheets[workSheet.Name], remove);
            drawNoDataAreas(Workbook.Worksheets[workSheet.Name], remove);
            drawRepeatableFieldArea(Workbook.Worksheets[workSheet.Name], remove);
            drawFooterArea(Workbook.Worksheets[workSheet.Name], remove);
        }

        #endregion

        public void drawRepeatableFieldArea(Worksheet workSheet, bool remove = false)
        {

            // Nothing is drawn for a missing sheet or a sheet with no multi-run ranges; each
            // stored range is painted separately.
            if (workSheet == null || !MultiRunRanges.ContainsKey(workSheet.Name)) return;
            foreach (var cellRange in MultiRunRanges[workSheet.Name])
            {
                workSheet.FillColorInCellRange(cellRange, remove ? TemplateColors.CellColor : TemplateColors.MultiRunAreaCellColor);
            }
        }

        public void drawFooterArea(Worksheet workSheet, bool remove = false)
        {
            // Each sheet has at most one footer range, since the dictionary holds a single range
            // per sheet name.
            if (workSheet == null || !FooterTableAreaCellRanges.ContainsKey(workSheet.Name)) return;
            workSheet.FillColorInCellRange(FooterTableAreaCellRanges[workSheet.Name], remove ? TemplateColors.CellColor : TemplateColors.FooterTableAreaCellColor);
        }

        public void drawDataArea(Worksheet workSheet, bool remove = false)
        {
            if (workSheet == null || !DataAreaCellRanges.ContainsKey(workSheet.Name)) return;
            var dataRanges = DataAreaCellRanges[workSheet.Name];
            // The stored corners may be in any order, so they are normalized first. From (5,4) and
            // To (2,1) become rows 2 to 5 and columns 1 to 4.
            var firstRowIndex = Math.Min(dataRanges.FromIndex.RowIndex, dataRanges.ToIndex.RowIndex);
            var lastRowIndex = Math.Max(dataRanges.FromIndex.RowIndex, dataRanges.ToIndex.RowIndex);
            var firstColumnIndex = Math.Min(dataRanges.FromIndex.ColumnIndex, dataRanges.ToIndex.ColumnIndex);
            var lastColumnIndex = Math.Max(dataRanges.FromIndex.ColumnIndex, dataRanges.ToIndex.ColumnIndex);
            workSheet.FillColorInCellRange(
                new CellRange(firstRowIndex, firstColumnIndex, lastRowIndex, lastColumnIndex),
                remove ? TemplateColors.CellColor : TemplateColors.DataAreaCellColor);
        }

        public void drawNoDataAreas(Worksheet workSheet, bool remove = false)
        {
            if (workSheet == null || !NonDataAreaIndices.ContainsKey(workSheet.Name)) return;
            // The non-data indices are read against this sheet's data area, whose corners are
            // normalized the same way as in drawDataArea.
            var dataRanges = DataAreaCellRanges[workSheet.Name];
            var firstRowIndex = Math.Min(dataRanges.FromIndex.RowIndex, dataRanges.ToIndex.RowIndex);
            var lastRowIndex = Math.Max(dataRanges.FromIndex.RowIndex, dataRanges.ToIndex.RowIndex);
            var firstColumnIndex = Math.Min(dataRanges.FromIndex.ColumnIndex, dataRanges.ToIndex.ColumnIndex);
            var lastColumnIndex = Math.Max(dataRanges.FromIndex.ColumnIndex, dataRanges.ToIndex.ColumnIndex);
            // A one-row data area takes this branch; each index is used as a row and painted
            // across the data area's columns. A 1×1 area also lands here, because RowCount is
            // tested first. An area wider and taller than one cell draws nothing.
            if (dataRanges.RowCount == 1)
            {
                //horizontal
                foreach (var index in NonDataAreaIndices[workSheet.Name])
                {
                    workSheet.FillColorInCellRange(
                        new CellRange(index, firstColumnIndex, index, lastColumnIndex),
                        remove ? TemplateColors.CellColor : TemplateColors.NonDataAreaCellColor);
                }
            }
            else if (dataRanges.ColumnCount == 1)
            {
                //vertical
                foreach (var index in NonDataAreaIndices[workSheet.Name])
                {
                    // For a one-column data area, each index is used as a column and painted
                    // across the data area's rows.
                    workSheet.FillColorInCellRange(
                        new CellRange(firstRowIndex, index, lastRowIndex, index),
                        remove ? TemplateColors.CellColor : TemplateColors.NonDataAreaCellColor);
                }
            }

        }

        private void readLayoutXmlFile(string fileName)
        {
            var templateDesigner = FileService.ReadTemplateLayoutFile(fileName);
            // Without a layout file, the current mappings and area dictionaries are kept as they
            // are.
            if (templateDesigner != null)
            {
                CellMappings = templateDesigner.ItemMappings;
                MultiRunRanges = templateDesigner.MultiRunCellRanges;
                DataAreaCellRanges = templateDesigner.DataCellRanges;
                NonDataAreaIndices = templateDesigner.DataAreaIgnoreList;
                FooterTableAreaCellRanges = templateDesigner.FooterTableCellRanges;
            }
            // Every mapped cell is restyled as a reference, non-bold and italic at size 12 in the
            // reference colour, and its text is rewritten from the mapping. The workbook's saved
            // cell contents are therefore replaced by placeholders.
            foreach (var cellMapping in CellMappings)
            {
                var worksheet = Workbook.Worksheets[cellMapping.WorkSheetName];
                if (worksheet == null) continue;
                foreach (var index in cellMapping.Keys)
                {
                    worksheet.Cells[index].SetIsBold(false);
                    worksheet.Cells[index].SetIsItalic(true);
                    worksheet.Cells[index].SetFontSize(12d);
                    worksheet.Cells[index].SetForeColor(new ThemableColor(TemplateColors.ReferenceTextColor));
                    // The mapping key is the DataTypeEnum name as text, so Enum.Parse throws for
                    // an unknown key. The ActiveTemplateName setter reports such a failure in its
                    // message box.
                    var type = (DataTypeEnum)Enum.Parse(typeof(DataTypeEnum), cellMapping[index].Key);
                    if (type == DataTypeEnum.TraceField || type == DataTypeEnum.CustomField)
                    {
                        // Trace and custom field cells show the type label with the field name,
                        // for example "{label(Lot)}". Other types show their display text from the
                        // node list.
                        worksheet.Cells[index].SetValueAsText(type == DataTypeEnum.TraceField ? "{" + Resources.NodeTextTraceField + "(" + cellMapping[index].Name + ")}" : "{" + Resources.CustomField + "(" + cellMapping[index].Name + ")}");
                        // A trace or custom field that no longer exists in the node list gets the
                        // error text colour instead of the reference colour.
                        if (findNodeData(NodeList, type, cellMapping[index].Name) == null)
                        {
                            worksheet.Cells[index].SetForeColor(new ThemableColor(TemplateColors.ErrorTextColor));
                        }
                    }
                    else
                    {
                        var text = NodeData.GetDisplayText((DataTypeEnum)Enum.Parse(typeof(DataTypeEnum), cellMapping[index].Key), NodeList);
                        worksheet.Cells[index].SetValueAsText("{" + text + "}");
                    }
                }
            }
            // Areas are painted after the text styling, so their fill colours are present once
            // loading ends.
            drawAreasForAllSheets();
        }

        /// <summary>
        /// Protects the workbook, then each sheet not already protected, using default options.
        /// Sheets that were protected already keep their own protection.
        /// </summary>
        private void protectWorkbook(Workbook workbook)
        {
            workbook.Protect("");
            foreach (var worksheet in workbook.Worksheets)
            {
                if (!worksheet.IsProtected)
                {
                    worksheet.Protect("", Telerik.Windows.Documents.Spreadsheet.Model.Protection.WorksheetProtectionOptions.Default);
                }
            }
        }

        public void FillReferenceItemInCell(NodeData data, CellIndex cellIndex = null)
        {
            // The active sheet is unprotected for the edit and protected again at the end,
            // matching what protectWorkbook applied on load.
            Workbook.ActiveWorksheet.Unprotect("");
            if (cellIndex == null)
            {
                // Without an explicit cell, the reference goes to the active cell, for example
                // when picked from the tree rather than dropped onto a cell.
                cellIndex = Workbook.ActiveWorksheet.ViewState.SelectionState.ActiveCellIndex;
            }
            Workbook.ActiveWorksheet.Cells[cellIndex].SetIsBold(false);
            Workbook.ActiveWorksheet.Cells[cellIndex].SetIsItalic(true);
            Workbook.ActiveWorksheet.Cells[cellIndex].SetForeColor(new ThemableColor(TemplateColors.ReferenceTextColor));
            Workbook.ActiveWorksheet.Cells[cellIndex].SetFontSize(12d);
            Workbook.ActiveWorksheet.Cells[cellIndex].SetValueAsText(data.ToFormattedString());
            // The mapping stores the item type, its parent's type (null for a top-level node) and
            // its text. This is the shape readLayoutXmlFile later parses back.
            CellMappings.RegisterItem(Workbook.ActiveWorksheet.Name, cellIndex, new DragDropItem(data.Type.ToString(), data.ParentNode?.Type.ToString(), data.Text));

            // Marks the layout as changed, so that switching templates offers to save it.
            IsTemplateLayoutChanged = true;
            Workbook.ActiveWorksheet.Protect("", Telerik.Windows.Documents.Spreadsheet.Model.Protection.WorksheetProtectionOptions.Default);
        }

        public void UpdateUserDefinedCharacteristics()
        {
            // Only existing rows are updated; an empty or null collection returns without work.
            if (UserDefinedCharacteristics == null || UserDefinedCharacteristics.Count <= 0) return;
            UserDefinedCharacteristics.UpdateWithReferedCustomFields(ReferredCustomFields, CustomFieldsSet);
            UserDefinedCharacteristics.SortByCustomFieldsSet(CustomFieldsSet);
            refreshCustomizedCollections();
        }

        /// <summary>
        /// Builds one hidden row carrying an empty value for each referenced field.
        /// refreshCustomizedCollections reads row 0, so the grid columns can still be built when
        /// there are no characteristics.
        /// </summary>
        private UserDefinedCharacteristicCollection getInitializedUserDefinedcharacteristics()
        {
            var userDefinedCharacteristics = new UserDefinedCharacteristicCollection();
            var userDefinedCharacteristic = new UserDefinedCharacteristic();
            foreach (var fieldName in ReferredCustomFields)
            {
                userDefinedCharacteristic.CustomizedFields.Add(new KeyValuePair<string, FieldValue>(fieldName, new FieldValue()));
            }
            userDefinedCharacteristic.IsVisible = false;
            userDefinedCharacteristics.Add(userDefinedCharacteristic);
            return userDefinedCharacteristics;
        }

        private void refreshCustomizedCollections()
        {
            CustomizedFieldHeaders.Clear();
            CustomizedColumnSources.Clear();
            // Columns come from the first row only, so all rows are expected to share the same
            // field layout. An empty collection leaves both collections empty.
            if (UserDefinedCharacteristics.Count == 0) return;
            foreach (var kvp in UserDefinedCharacteristics[0].CustomizedFields)
            {
                CustomizedColumnSources.Add(new KeyValuePair<string, ObservableCollection<string>>(kvp.Key, kvp.Value.ValueOptions));
                CustomizedFieldHeaders.Add(kvp.Key);
            }
        }

        public void ReloadUserDefinedCharacteristics()
        {
            // The hidden placeholder row is kept only when there are no characteristics. Otherwise
            // a fresh collection receives one row per characteristic.
            var userDefinedCharacteristics = getInitializedUserDefinedcharacteristics();
            if (characteristics.Count > 0)
            {
                userDefinedCharacteristics = new UserDefinedCharacteristicCollection();
            }
            foreach (var characteristic in characteristics)
            {
                var userDefinedCharacteristic = new UserDefinedCharacteristic
                {
                    NeedsReport = characteristic.IsSelected,
                    Type = CharacteristicTypeManager.GetTypePathGeometryFigures(characteristic.Type),
                    PCDID = characteristic.PcdId,
                    NominalValue = characteristic.NominalValue
                };
                foreach (var referredFieldName in ReferredCustomFields)
                {
                    var customeField = CustomFieldsSet.CustomFieldsList.Find(delegate (CustomField customField)
                    {
                        return customField.Name == referredFieldName;
                    });
                    // A row cell for a referenced field that has no definition is marked invalid,
                    // with no options and no value.
                    var fieldValue = new FieldValue() { IsValid = false };
                    if (customeField != null)
                    {
                        fieldValue.IsValid = true;
                        foreach (var cfItem in customeField.ValueList)
                        {
                            fieldValue.ValueOptions.Add(cfItem.Text);
                        }
                        // A stored value wins. Otherwise the cell shows the definition's selected
                        // option, the same default UpdateCustomFieldsForCharacteristics uses.
                        fieldValue.DisplayValue = characteristic.CustomFields.ContainsKey(referredFieldName) ? characteristic.CustomFields[referredFieldName] : customeField.ValueList[customeField.SelectedIndex].Text;
                    }
                    userDefinedCharacteristic.CustomizedFields.Add(new KeyValuePair<string, FieldValue>(referredFieldName, fieldValue));
                }
                userDefinedCharacteristics.Add(userDefinedCharacteristic);
            }
            userDefinedCharacteristics.SortByCustomFieldsSet(CustomFieldsSet);
            UserDefinedCharacteristics = userDefinedCharacteristics;
            // The column headers and sources are rebuilt only while the window is shown.
            if (MainWindow != null && MainWindow.Visibility == Visibility.Visible)
            {
                refreshCustomizedCollections();
            }
            // True when no row has NeedsReport false, which also holds for an empty collection.
            AllUserDefinedCharacteristicsSelected = UserDefinedCharacteristics.Where(row => row.NeedsReport == false).Count() == 0;
        }

        public bool ReportLastExecutionData
        {
            get => Get<bool>();
            set
            {
                // Only a real change with the window shown regenerates data. A failed regeneration
                // clears the characteristics, so the grid is left with the placeholder row. During
                // construction, ReadFromCommand sets the value without these steps.
                if (Set(value) && MainWindow != null && MainWindow.Visibility == Visibility.Visible)
                {
                    if (OwnerCommand.CreateStatisticsXmlFile(value))
                    {
                        InitializeCharacteristics();
                    }
                    else
                    {
                        characteristics.Clear();
                    }
                    ReloadUserDefinedCharacteristics();
                }
            }
        }
        public int ReportDimension { get => Get<int>(); set => Set(value); }

        public bool HasSortedPcdIds { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// Every change re-evaluates AllowDrop. Switching custom order off while the window is
        /// shown re-sorts the grid by measurement order.
        /// </summary>
        public bool CustomOrder { get => Get<bool>(); set { if (Set(value)) { RaisePropertyChanged(nameof(AllowDrop)); if (!value && MainWindow != null && MainWindow.Visibility == Visibility.Visible) SortByMeasureOrderCommand.Execute(null); } } }
        /// <summary>
        /// Manual reordering by drag-and-drop is allowed only with no filter text and custom order
        /// on, since a filtered view would hide rows between drop positions.
        /// </summary>
        public bool AllowDrop { get => string.IsNullOrEmpty(this.FilterString) && this.CustomOrder; }

        /// <summary>
        /// Recolours only custom field cells: the error colour when the field has no definition,
        /// the reference colour otherwise. Cells of other mapped types are not touched.
        /// </summary>
        private void verifyCustomFieldItemsInCellMappings()
        {
            foreach (var cellMapping in CellMappings)
            {
                var worksheet = Workbook.Worksheets[cellMapping.WorkSheetName];
                if (worksheet == null) continue;
                foreach (var cellIndex in cellMapping.Keys)
                {
                    var item = cellMapping[cellIndex];
                    if (item.Key != DataTypeEnum.CustomField.ToString()) continue;
                    CustomField field = CustomFieldsSet.CustomFieldsList.Find(delegate (CustomField cf)
                    {
                        return cf.Name == item.Name;
                    });
                    worksheet.Cells[cellIndex].SetForeColor(field == null ? new ThemableColor(TemplateColors.ErrorTextColor) : new ThemableColor(TemplateColors.ReferenceTextColor));
                }
            }
        }

        #region commands

        public IRelayCommand ReportSettingsCommand { get; set; }
        public IRelayCommand ClearReferenceCommand { get; set; }

        public IRelayCommand SetAsMultiRunAreaCommand { get; set; }
        public IRelayCommand ClearMultiRunAreaCommand { get; set; }

        public IRelayCommand SetAsDataAreaCommand { get; set; }
        public IRelayCommand ClearDataAreaCommand { get; set; }

        public IRelayCommand SetAsNonDataAreaCommand { get; set; }
        public IRelayCommand ClearNonDataAreaCommand { get; set; }

        public IRelayCommand AddCustomFieldCommand { get; set; }
        public IRelayCommand RemoveCustomFieldCommand { get; set; }
        public IRelayCommand EditCustomFieldCommand { get; set; }

        public IRelayCommand ChangeSelectionCommand { get; set; }
        public IRelayCommand UpdateSelectAllCheckBoxCommand { get; set; }

        public IRelayCommand SetAsFooterTableAreaCommand { get; set; }
        public IRelayCommand ClearFooterTableAreaCommand { get; set; }

        public IRelayCommand SortByLastSavedOrderCommand { get; set; }
        public IRelayCommand SortByMeasureOrderCommand { get; set; }
        public IRelayCommand MarkCommand { get; set; }
        public IRelayCommand MoveToTopCommand { get; set; }
        public IRelayCommand MoveToBottomCommand { get; set; }
        public IRelayCommand MoveUpCommand { get; set; }
        public IRelayCommand MoveDownCommand { get; set; }
        public IRelayCommand MoveHereCommand { get; set; }
        #endregion

        #region CustomFieldControlling

        /// <summary>
        /// The definition is added first, so that the node list, the used-field list and the rows
        /// all see it. Rows are re-sorted and their columns rebuilt only when the collection
        /// reports it changed.
        /// </summary>
        public void AddToCustomFields(CustomField customField)
        {
            CustomFieldsSet.CustomFieldsList.Add(customField);
            UpdateCustomFieldItemsforNodeList();
            UpdateUsedCustomFieldNameList();
            if (UserDefinedCharacteristics.UpdateIfFieldExists(customField))
            {
                UserDefinedCharacteristics.SortByCustomFieldsSet(CustomFieldsSet);
                refreshCustomizedCollections();
            }
        }

        public void RemoveCurrentFromCustomFields()
        {
            // The name is kept so that rows can be marked after the definition is removed.
            var name = SelectedNode.Text;
            foreach (var customField in CustomFieldsSet.CustomFieldsList)
            {
                if (SelectedNode.Text == customField.Name)
                {
                    CustomFieldsSet.CustomFieldsList.Remove(customField);
                    // Only the first definition with that name is removed. Breaking right after
                    // Remove also stops enumeration of the list that was just changed, which the
                    // list enumerator would reject.
                    break;
                }
            }
            UpdateCustomFieldItemsforNodeList();
            UpdateUsedCustomFieldNameList();
            if (UserDefinedCharacteristics.MarkFieldAsInvalidIfNameExists(name))
            {
                UserDefinedCharacteristics.SortByCustomFieldsSet(CustomFieldsSet);
                refreshCustomizedCollections();
            }
        }

        public void UpdateCustomField(CustomField customField)
        {
            // The old name comes from the selected node before the node list is rebuilt. It is
            // passed with the new name from customField so that row fields can follow the edit.
            var fieldName = SelectedNode.Text;
            UpdateCustomFieldItemsforNodeList();
            UpdateUsedCustomFieldNameList();
            UserDefinedCharacteristics.UpdateFieldsByCustomFieldsSet(fieldName, customField.Name, CustomFieldsSet);
            UserDefinedCharacteristics.SortByCustomFieldsSet(CustomFieldsSet);
            refreshCustomizedCollections();
        }

        /// <summary>
        /// Returns null when no definition matches the selected node's text.
        /// </summary>
        public CustomField SelectedCustomField()
        {
            return CustomFieldsSet.CustomFieldsList.Find(delegate (CustomField customField)
            {
                return customField.Name == SelectedNode.Text;
            });
        }

        #endregion

        /// <summary>
        /// Clears only the backing list; the grid rows stay until ReloadUserDefinedCharacteristics
        /// runs.
        /// </summary>
        public void clearCharacteristics()
        {
            characteristics.Clear();
        }
    }
}
