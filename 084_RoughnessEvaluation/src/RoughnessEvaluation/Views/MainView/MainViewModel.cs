/*
 * Lets the user pick roughness, waviness and primary-profile dimensions, evaluate a scanned
 * profile against filter parameters, chart the resulting profile lines, and export PDF reports,
 * profile files and a plot bitmap. Dimension definitions live in two dictionary lists: one for
 * ordinary dimensions and one for per-section ("individual") copies. NeedsReportedDimensions holds
 * separate display objects that are kept in step with those lists by name lookups. readFromCommand
 * and saveToCommand copy all state to and from the owning command. A shared setterCount makes
 * nested profile-visibility setters redraw the chart once. outputPlotToBmp renders the chart off
 * screen into a 24-bit bitmap.
 */
using RougnnessEvaluation.Models;
using RougnnessEvaluation.Models.Enums;
using RougnnessEvaluation.Properties;
using RougnnessEvaluation.Report;
using RougnnessEvaluation.Views.MainView.Commands;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using InteractiveDataDisplay.WPF;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RoughnessClassLibrary.Evaluation;
using RoughnessEvaluation.Behaviors;
using RoughnessEvaluation.Models;
using RoughnessEvaluation.Views.MainView.Commands;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.PartProgram;
using ExportProfileFormatDefinition = RougnnessEvaluation.Models.ExportProfileFormatDefinition;

namespace RoughnessEvaluation.Views.MainView {
    /// <summary>
    /// View model behind MainView. Bound properties are stored through the base class Get/Set pair,
    /// where Set reports whether the value changed. Most side effects in the setters run only when
    /// Set returns true, so assigning a property its current value does nothing.
    /// </summary>
    public class MainViewModel : NotifyPropertyViewModel {
        /// <summary>
        /// Window this view model drives. Several setters read its Visibility and isVisualizing
        /// flag, so it must be assigned before those setters run, and plotProfiles draws into it
        /// when not targeting the output window.
        /// </summary>
        public MainView MainWindow;

        /// <summary>
        /// Extra material-ratio settings for the dimensions that need them.
        /// readDimsHaveCustParamsFromCommand fills the two lists in a fixed order, and
        /// saveDimsHaveCustParamsToCommand reads them back by index in that same order.
        /// </summary>
        public DimsHaveAdditionalParams DimsHaveAdditionalParams;
        /// <summary>
        /// Library of all selectable dimension definitions, grouped into one dictionary per profile
        /// type. It is built by loadNormalDimensions, and getSelected on it drives the saved
        /// selection file and the selected count.
        /// </summary>
        private DimNameDefinitionDictionaryList ProfileDimensionsDicList;
        /// <summary>
        /// Per-section copies of the dimensions that have individual sections. It is rebuilt
        /// whenever the section count or the section-to-waviness flag may have changed.
        /// getNeedsReportedDimensions indexes it by the same position as ProfileDimensionsDicList.
        /// </summary>
        private DimNameDefinitionDictionaryList DimensionsHaveIndividualsDicList;
        /// <summary>
        /// Latest evaluation output. It is replaced only through setProfileResults, which
        /// evaluateProfileResults calls after the data has passed validation.
        /// </summary>
        private ProfileResults profileResults;

        public ObservableCollection<EvaluationTreeRootNode> EvaluationTreeCollections {
            get => Get<ObservableCollection<EvaluationTreeRootNode>>();
            set => Set(value);
        }

        /// <summary>
        /// Gathers every dimension under the chosen tree node, whatever its level. A root node
        /// yields all categories and standards, a category yields all its standards, and a standard
        /// yields its own list. Any other object gives an empty collection. A null selection leaves
        /// the previous DimensionsInSelectedNode in place.
        /// </summary>
        public object SeletedTreeNode {
            get => Get<object>();
            set {
                if (Set(value)) {
                    if (value != null) {
                        var dimensionDefinitions = new List<DimensionDefinition>();
                        if (value is EvaluationTreeRootNode evaluationTreeRootNode) {
                            foreach (var dimensionInCategory in evaluationTreeRootNode
                                .CategoryNodes) {
                                foreach (var dimensionsInStandard in dimensionInCategory
                                    .DimensionsInStandards) {
                                    dimensionDefinitions.AddRange(dimensionsInStandard.Dimensions.ToList());
                                }
                            }
                        } else if (value is DimensionInCategory dimensionInCategory) {
                            foreach (var dimensionsInStandard in dimensionInCategory
                                .DimensionsInStandards) {
                                dimensionDefinitions.AddRange(dimensionsInStandard.Dimensions.ToList());
                            }
                        } else if (value is DimensionsInStandard dimensionsInStandard2) {
                            dimensionDefinitions = dimensionsInStandard2.Dimensions.ToList();
                        }
                        DimensionsInSelectedNode = new DimensionDefinitionCollection(
                            dimensionDefinitions);
                    }
                    // A visible window gets the search filter cleared and rerun so the grid shows
                    // the new node's dimensions unfiltered. A hidden window, such as the
                    // off-screen output view, skips this.
                    if (MainWindow.Visibility == Visibility.Visible) {
                        FilterString = "";
                        SearchByAxesCommand.Execute(null);
                    }
                }
            }
        }

        /// <summary>
        /// Whenever a non-null collection is assigned, the select-all check box state is recomputed
        /// from it, so the box always matches the node just shown.
        /// </summary>
        public DimensionDefinitionCollection DimensionsInSelectedNode {
            get => Get<DimensionDefinitionCollection>();
            set {
                if (Set(value) && value != null) {
                    IsAllReported = value.IsAllReported();
                }
            }
        }

        /// <summary>
        /// The identifier is stored upper-cased, so "re1" is kept as "RE1". A null value stays null
        /// because of the null-conditional call.
        /// </summary>
        public string ID {
            get => Get<string>();
            set {
                value = value?.ToUpper();
                Set(value);
            }
        }

        public EvaluationParameters Parameters {
            get => Get<EvaluationParameters>();
            set => Set(value);
        }

        public ObservableCollection<string> ValidScanNames {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        /// <summary>
        /// Switching to another scan resets customization first. The IsParameterCustomized setter
        /// then reloads the filter parameters and raw profile from the scan, so the evaluation that
        /// follows uses them. The reported list is then rebuilt. All of this is skipped while the
        /// window is visualizing.
        /// </summary>
        public string ReferenceName {
            get => Get<string>();
            set {
                if (Set(value) && !MainWindow.isVisualizing) {
                    IsParameterCustomized = false;
                    EvaluateCommand.Execute(null);
                    updateDefaultReportedDimensionsFromSelected();
                }
            }
        }

        /// <summary>
        /// Index of the report tab. The parameter-expander state is remembered when leaving this
        /// tab and restored when returning to it.
        /// </summary>
        private const int reportTabIndex = 0;

        /// <summary>
        /// Nesting depth of the profile-visibility setters. Each setter raises it before touching
        /// other flags and lowers it afterwards, and only the outermost setter, seeing zero,
        /// redraws. readFromCommand holds it above zero so none of its flag changes redraw.
        /// </summary>
        private int setterCount;

        public ObservableCollection<DimensionDefinition> NeedsReportedDimensions {
            get => Get<ObservableCollection<DimensionDefinition>>();
            set => Set(value);
        }

        public int SelectedDimensionCount {
            get => Get<int>();
            set => Set(value);
        }

        /// <summary>
        /// Rows selected in the reported-dimensions grid. The delete command's enabled state
        /// depends on this, so it is notified on every change. For that reason the command must
        /// already be wired before the first assignment.
        /// </summary>
        public IList SelectedReportedDimensions {
            get => Get<IList>();
            set {
                if (Set(value)) {
                    DeleteFromReportedCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public CytaVik.CustomCommands.RoughnessEvaluation OwnerCommand { get; }

        public HelpTopicClass HelpTopic {
            get => Get<HelpTopicClass>();
            set => Set(value);
        }

        public bool IsEdit {
            get => Get<bool>();
            set => Set(value);
        }

        public bool NeedExpandParameters {
            get => Get<bool>();
            set => Set(value);
        }

        private bool savedNeedExpandParameters;

        private int lastTabIndex;

        /// <summary>
        /// Leaving the report tab stores the expander state and collapses it, and entering the
        /// report tab restores it. For example, with the report tab expanded, moving to tab 2 saves
        /// true and collapses, moving on to tab 1 saves nothing, and returning to tab 0 expands
        /// again. Every change also clears and reruns the search.
        /// </summary>
        public int SelectedTabIndex {
            get => Get<int>();
            set {
                if (Set(value)) {
                    if (value == reportTabIndex) {
                        NeedExpandParameters = savedNeedExpandParameters;
                    } else {
                        // If the last tabindex is report tab, save the status of expand flag for future use
                        if (lastTabIndex == reportTabIndex) {
                            savedNeedExpandParameters = NeedExpandParameters;
                        }

                        NeedExpandParameters = false;
                    }

                    lastTabIndex = value;
                    FilterString = "";
                    SearchByAxesCommand.Execute(null);

                    // The selection file is rewritten only when the set of selected names changed.
                    // Only then is the reported list rebuilt, which avoids discarding display
                    // objects needlessly.
                    if (saveReportStatusToFileWhenDiffers()) {
                        refreshDefaultReportedDimensionsList();
                    }
                }
            }
        }

        public ExportProfileFormatDefinition.TxtFormat ExportTxtFormatOptions {
            get => Get<ExportProfileFormatDefinition.TxtFormat>();
            set => Set(value);
        }

        public ExportProfileFormatDefinition.PRFormat ExportPRFormatOptions {
            get => Get<ExportProfileFormatDefinition.PRFormat>();
            set => Set(value);
        }

        public string ExportFolder {
            get => Get<string>();
            set => Set(value);
        }

        public int LabelHeaderOutput {
            get => Get<int>();
            set => Set(value);
        }

        public int DimensionsOutput {
            get => Get<int>();
            set => Set(value);
        }

        public int PlotOutput {
            get => Get<int>();
            set => Set(value);
        }

        /// <summary>
        /// Export is enabled when either a PDF report or a profile file format is chosen. Preview
        /// needs a PDF report. Index 0 of both combo boxes means none.
        /// </summary>
        public int PdfReport {
            get => Get<int>();

            set {
                if (Set(value)) {
                    ExportEnabled = PdfReport != 0 || ProfileExportFormat != 0;

                    PreviewEnabled = PdfReport != 0;
                }
            }
        }

        /// <summary>
        /// Mirrors the PdfReport setter so ExportEnabled stays right whichever of the two
        /// selections changes last.
        /// </summary>
        public int ProfileExportFormat {
            get => Get<int>();
            set {
                if (Set(value)) {
                    ExportEnabled = PdfReport != 0 || ProfileExportFormat != 0;
                }
            }
        }

        public string FilterString {
            get => Get<string>();
            set => Set(value);
        }

        public bool IsAllReported {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Set's result is ignored here, so assigning false always reloads parameters and raw
        /// profile from the reference scan, even when the flag was already false.
        /// </summary>
        public bool IsParameterCustomized {
            get => Get<bool>();
            set {
                Set(value);
                if (!value) {
                    updateScanParametersFromReferenceName();
                }
            }
        }

        public bool IsInch {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Showing this line hides the D line. Turning it off changes no other flag. The redraw
        /// happens only when setterCount returns to zero, i.e. in the outermost setter.
        /// </summary>
        public bool RProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        DProfileNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        /// <summary>
        /// Showing this line hides both the D line and the Rmr chart, because the Rmr view displays
        /// only one profile line. The P, Wk and Rk setters below follow the same rule.
        /// </summary>
        public bool WProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        DProfileNeedDisplay = false;
                        RmrNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        public bool PProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        DProfileNeedDisplay = false;
                        RmrNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        public bool WkProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        DProfileNeedDisplay = false;
                        RmrNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        public bool RkProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        DProfileNeedDisplay = false;
                        RmrNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        /// <summary>
        /// The D line is exclusive: showing it switches every other line and the Rmr chart off. For
        /// example, with R and W on, setting this true moves setterCount to 1. The nested R and W
        /// setters run at 2 and return to 1 without redrawing, and this setter then drops to 0 and
        /// redraws once.
        /// </summary>
        public bool DProfileNeedDisplay {
            get => Get<bool>();

            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        RProfileNeedDisplay = false;
                        PProfileNeedDisplay = false;
                        WProfileNeedDisplay = false;
                        RkProfileNeedDisplay = false;
                        WkProfileNeedDisplay = false;
                        RmrNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        /// <summary>
        /// The Rmr chart is shown together with the R line only, so enabling it forces R on and
        /// every other line off. Forcing R on is harmless, because the R setter clears only the D
        /// flag.
        /// </summary>
        public bool RmrNeedDisplay {
            get => Get<bool>();
            set {
                if (Set(value)) {
                    setterCount++;

                    if (value) {
                        RProfileNeedDisplay = true;
                        DProfileNeedDisplay = false;
                        PProfileNeedDisplay = false;
                        WProfileNeedDisplay = false;
                        RkProfileNeedDisplay = false;
                        WkProfileNeedDisplay = false;
                    }

                    setterCount--;
                    if (setterCount == 0) {
                        updateProfilesChart();
                    }
                }
            }
        }

        public PointCollection PProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection RProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection WProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection DProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection RkProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection WkProfileChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection RmrChartData {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public bool IsVerticalNavigationEnabled {
            get => Get<bool>();
            set => Set(value);
        }

        public bool IsZScaleFixed {
            get => Get<bool>();
            set => Set(value);
        }

        public int DisplayPrecision {
            get => Get<int>();
            set => Set(value);
        }

        public bool RWPlusNeedDisplay {
            get => Get<bool>();
            set => Set(value);
        }

        public bool WPPlusNeedDisplay {
            get => Get<bool>();
            set => Set(value);
        }

        public bool PRkPlusNeedDisplay {
            get => Get<bool>();
            set => Set(value);
        }

        public bool RkWkPlusNeedDisplay {
            get => Get<bool>();
            set => Set(value);
        }

        public bool ExportEnabled {
            get => Get<bool>();
            set => Set(value);
        }

        public bool PreviewEnabled {
            get => Get<bool>();
            set => Set(value);
        }

        public Range RmrSlaveAxisRange {
            get => Get<Range>();
            set => Set(value);
        }

        public IRelayCommand EvaluateCommand { get; set; }

        public IRelayCommand ExportCommand { get; set; }

        public IRelayCommand BrowseExportFolderCommand { get; set; }

        public IRelayCommand DeleteFromReportedCommand { get; set; }

        public IRelayCommand ChangeSelectionCommand { get; set; }

        public IRelayCommand UpdateSelectAllCheckBoxCommand { get; set; }

        public IRelayCommand SearchByAxesCommand { get; set; }

        public IRelayCommand FixZScaleCommand { get; set; }

        public IRelayCommand AutoFitCommand { get; set; }

        public IRelayCommand CustomizeParameterCommand { get; set; }

        /// <summary>
        /// Full chart lines, one per profile key, filled by updateProfilesChartData. The bound
        /// ChartData collections receive copies of these points only for the lines currently shown,
        /// so these lines outlive visibility changes. The PDF reporter reads them directly.
        /// </summary>
        public Dictionary<ProfileLineKeys, PointCollection> ProfileLines;
        /// <summary>
        /// Extra chart geometry: the Rmr grid lines and the section separator lines. The section
        /// lines are rebuilt by updateSectionLines on every plot.
        /// </summary>
        public Dictionary<ProfileLineKeys, List<PointCollection>> AccessaryLines;

        /// <summary>
        /// Measured heights of the referenced scan. They are loaded by updateFromScan or
        /// updateScanParametersFromReferenceName, and they feed the evaluation, the D line and the
        /// exports.
        /// </summary>
        public List<double> rawProfile = new List<double>();

        /// <summary>
        /// Scans found before the current command. ValidScanNames holds their IDs, and
        /// updateScanParametersFromReferenceName looks the reference up here by ID.
        /// </summary>
        private List<IToolkitCommand> validScans = new List<IToolkitCommand>();

        /// <summary>
        /// Off-screen view created by outputPlotToBmp. plotProfiles draws into it when called with
        /// forOutputWindow true.
        /// </summary>
        public MainView outPutWindow;

        /// <summary>
        /// Names selected when the selection file was last written or loaded.
        /// saveReportStatusToFileWhenDiffers compares the current selection with this list to
        /// decide whether to write.
        /// </summary>
        private List<string> lastSelectedDimensionNames = new List<string>();

        private readonly string lastSelectedDimensionsFileName;

        public readonly List<string> ExistingCommmandsId = new List<string>();

        /// <summary>
        /// Setup order matters. The commands are wired before SelectedReportedDimensions is
        /// assigned, because that setter notifies the delete command. The dimension library is
        /// loaded before the default reported list is derived from it. All chart collections are
        /// created so later Clear and indexer calls find them.
        /// </summary>
        public MainViewModel(CytaVik.CustomCommands.RoughnessEvaluation command) {
            OwnerCommand = command;

            HelpTopic = new HelpTopicClass {
                Topic = 91043,
                HelpManager = OwnerCommand.CommandManager.PartProgramManager.HelpManager
            };

            DisplayPrecision = 6;
            DimsHaveAdditionalParams = new DimsHaveAdditionalParams();

            // The last selection is kept as XML in the command's hidden data folder.
            // loadLastSelectedDimensions reads this file and saveReportStatusToFileWhenDiffers
            // writes it.
            lastSelectedDimensionsFileName = Path.Combine(OwnerCommand.SystemHiddenDataPath,
                "LastSelectedRoughnessDimensions.xml");
            profileResults = new ProfileResults();

            // Each command object receives this view model through Wire and works on its
            // properties.
            EvaluateCommand = new EvaluateCommand().Wire(this);
            ExportCommand = new ExportCommand().Wire(this);
            BrowseExportFolderCommand = new BrowseExportFolderCommand().Wire(this);
            DeleteFromReportedCommand = new DeleteFromReportedCommand().Wire(this);
            ChangeSelectionCommand = new ChangeSelectionCommand().Wire(this);
            UpdateSelectAllCheckBoxCommand = new UpdateSelectAllCheckBoxCommand().Wire(this);
            SearchByAxesCommand = new SearchByAxesCommand().Wire(this);
            FixZScaleCommand = new FixZScaleCommand().Wire(this);
            AutoFitCommand = new AutoFitCommand().Wire(this);
            CustomizeParameterCommand = new CustomizeParameterCommand().Wire(this);

            // Starting parameters depend only on the unit system. readFromCommand or a reference
            // scan replaces them later.
            Parameters = new EvaluationParameters(OwnerCommand.isPartProgramInUnitInch());

            ValidScanNames = new ObservableCollection<string>();
            NeedsReportedDimensions = new ObservableCollection<DimensionDefinition>();
            SelectedReportedDimensions = new List<DimensionDefinition>();

            EvaluationTreeCollections = new ObservableCollection<EvaluationTreeRootNode>();

            DimensionsInSelectedNode = new DimensionDefinitionCollection();
            ProfileDimensionsDicList = new DimNameDefinitionDictionaryList();
            DimensionsHaveIndividualsDicList = new DimNameDefinitionDictionaryList();

            ProfileExportFormat = 0;
            ExportTxtFormatOptions = new ExportProfileFormatDefinition.TxtFormat();
            ExportPRFormatOptions = new ExportProfileFormatDefinition.PRFormat();

            // Builds the dimension tree and the library dictionaries.
            // updateDefaultReportedDimensionsFromSelected below needs both.
            loadNormalDimensions();

            DimensionsOutput = 2;
            PlotOutput = 0;
            LabelHeaderOutput = 1;

            updateDefaultReportedDimensionsFromSelected();

            // Every profile key starts with an empty line, so clearProfilesChartData and
            // plotProfiles can index these dictionaries before any evaluation has run.
            ProfileLines = new Dictionary<ProfileLineKeys, PointCollection> {
                {ProfileLineKeys.P, new PointCollection()},
                {ProfileLineKeys.R, new PointCollection()},
                {ProfileLineKeys.W, new PointCollection()},
                {ProfileLineKeys.Rk, new PointCollection()},
                {ProfileLineKeys.Wk, new PointCollection()},
                {ProfileLineKeys.D, new PointCollection()},
                {ProfileLineKeys.RmrLine, new PointCollection()},
            };
            AccessaryLines = new Dictionary<ProfileLineKeys, List<PointCollection>> {
                {ProfileLineKeys.RmrGridLines, new List<PointCollection>()},
                {ProfileLineKeys.SectionLines, new List<PointCollection>()},
            };

            PProfileChartData = new PointCollection();
            RProfileChartData = new PointCollection();
            WProfileChartData = new PointCollection();
            RkProfileChartData = new PointCollection();
            WkProfileChartData = new PointCollection();
            DProfileChartData = new PointCollection();
            RmrChartData = new PointCollection();

            IsInch = OwnerCommand.isPartProgramInUnitInch();
            IsVerticalNavigationEnabled = false;
            // Vertical navigation starts off, so the Z scale starts fixed.
            IsZScaleFixed = !IsVerticalNavigationEnabled;
        }

        /// <summary>
        /// Stores the two standards' results in the shared result object that charts, dimension
        /// values and exports read.
        /// </summary>
        public void setProfileResults(ISO13565ProfileResults iso13565Results,
            ISO4287ProfileResults iso4287Results) {
            profileResults.setResults(iso13565Results, iso4287Results);
        }

        public ProfileResults getProfileResults() {
            return profileResults;
        }

        /// <summary>
        /// Restores the saved selection. The library's report flags are cleared, and each saved
        /// name found in the library is marked for report. Names the library no longer has are
        /// skipped. A missing file, or a file that deserializes to null, rebuilds the default
        /// library instead. The selected count is refreshed in every case.
        /// </summary>
        public void loadLastSelectedDimensions() {
            var needLoadNormalDimensions = false;
            if (!File.Exists(lastSelectedDimensionsFileName)) {
                needLoadNormalDimensions = true;
            } else {
                // Flags are cleared before applying the file, so dimensions absent from it end up
                // unselected rather than keeping earlier flags.
                ProfileDimensionsDicList.clearReportStatus();
                var selectedDimensions = ReportedDimensions.XmlDeserialize(lastSelectedDimensionsFileName);
                if (selectedDimensions != null) {
                    foreach (var dimension in selectedDimensions.Dimensions) {
                        var definitionInLib = ProfileDimensionsDicList.lookForDimDefinitionByName(dimension.Name);
                        if (definitionInLib != null) {
                            definitionInLib.NeedsReport = true;
                        }
                    }
                } else {
                    needLoadNormalDimensions = true;
                }
            }

            if (needLoadNormalDimensions) {
                loadNormalDimensions();
            }

            updateSelectedDimensionCount();
        }

        /// <summary>
        /// UI edits on the display copies are pushed back into the library first. The reported list
        /// is then rebuilt from the library, so customizations survive the rebuild.
        /// </summary>
        public void refreshDefaultReportedDimensionsList() {
            updateCustomizedValuesFromUserInterface();
            updateDefaultReportedDimensionsFromSelected();
        }

        /// <summary>
        /// Compares the current and last-saved name sets in both directions with Except, which
        /// ignores order and duplicates. It writes the XML file and records the new names only when
        /// the sets differ, and returns true in that case. Any exception is shown in a message box
        /// and reported as false.
        /// </summary>
        public bool saveReportStatusToFileWhenDiffers() {
            try {
                var selectedDimensions = ProfileDimensionsDicList.getSelected();
                var selectedDimensionNamesList =
                    selectedDimensions.Select(dimension => dimension.Name).ToList();

                var addedDimensionNames = lastSelectedDimensionNames.Except(selectedDimensionNamesList)
                    .ToList();
                var deletedDimensionNames = selectedDimensionNamesList
                    .Except(lastSelectedDimensionNames).ToList();

                // Same set of names, for example [A, B] against [B, A]: nothing is written and the
                // caller skips its refresh.
                if (addedDimensionNames.Count == 0 && deletedDimensionNames.Count == 0) {
                    return false;
                }

                var currentSelectedDimensions = new ReportedDimensions();
                currentSelectedDimensions.Dimensions.AddRange(selectedDimensions);
                currentSelectedDimensions.XmlSerialize(lastSelectedDimensionsFileName);
                lastSelectedDimensionNames = selectedDimensionNamesList;

                return true;
            } catch (Exception e) {
                MessageBox.Show(e.Message, Resources.RoughnessEvaluationCommandDescription,
                    MessageBoxButton.OK, MessageBoxImage.Asterisk);
                return false;
            }
        }

        /// <summary>
        /// Edit mode defaults to false when there is no owning command.
        /// </summary>
        public void CheckInEditMode() {
            IsEdit = false;
            if (OwnerCommand != null) {
                IsEdit = OwnerCommand.isInEditMode();
            }
        }

        /* load or reload all dimensions as initially required
         */
        private void loadNormalDimensions() {
            // Rebuilds the whole library from scratch. Old tree nodes are cleared and removed,
            // then one root is created with roughness, waviness and primary categories. The same
            // dictionaries used to fill the tree are handed to ProfileDimensionsDicList, so the
            // tree and the lookups share one source.
            foreach (var evaluationTreeRootNode in EvaluationTreeCollections) {
                evaluationTreeRootNode.clear();
            }

            EvaluationTreeCollections.Clear();
            var unitIsMetric = OwnerCommand.isPartProgramInUnitInch();

            var wavinessDims = new WavinessDimensions(unitIsMetric);
            var allWavinessDimensions = wavinessDims.getAllWavinessDimensions();
            var waviness = new DimensionInCategory(Resources.Waviness);
            waviness.DimensionsInStandards.Add(new DimensionsInStandard("ISO 4287",
                new ObservableCollection<DimensionDefinition>()));
            var primaryProfile = new DimensionInCategory(Resources.Primary);
            primaryProfile.DimensionsInStandards.Add(new DimensionsInStandard("ISO 4287",
                new ObservableCollection<DimensionDefinition>()));

            // Roughness dimensions are split over four groups by their standard. DIN4768, DIN4762
            // and Others share one group, and a standard outside these cases is not shown in the
            // tree.
            var roughness = new DimensionInCategory(Resources.Roughness);
            var iso4287RoughnessCollection = new ObservableCollection<DimensionDefinition>();
            var iso13565RoughnessCollection = new ObservableCollection<DimensionDefinition>();
            var iso4768AndDin4762RoughnessCollection =
                new ObservableCollection<DimensionDefinition>();
            var garrolorRoughnessCollection = new ObservableCollection<DimensionDefinition>();
            roughness.DimensionsInStandards.Add(
                new DimensionsInStandard("ISO 4287", iso4287RoughnessCollection));
            roughness.DimensionsInStandards.Add(
                new DimensionsInStandard("ISO 13565", iso13565RoughnessCollection));
            roughness.DimensionsInStandards.Add(
                new DimensionsInStandard(Resources.GarrolorDimensions, garrolorRoughnessCollection));
            roughness.DimensionsInStandards.Add(new DimensionsInStandard(
                Resources.OtherDimensions, iso4768AndDin4762RoughnessCollection));

            // Waviness and primary dimensions all go into a single ISO 4287 group.
            foreach (var dimensionDefinitionPair in allWavinessDimensions) {
                waviness.DimensionsInStandards[0].Dimensions.Add(dimensionDefinitionPair.Value);
            }

            var profileDims = new PrimaryProfileDimensions(unitIsMetric);
            var primaryProfileDictionary = profileDims.getAllPrimaryProfiles();
            foreach (var dimensionDefinitionPair in primaryProfileDictionary) {
                primaryProfile.DimensionsInStandards[0].Dimensions.Add(dimensionDefinitionPair.Value);
            }

            var roughnessDims = new RoughnessDimensions(unitIsMetric);
            var allRoughnessDimensions = roughnessDims.getAllRoughnessDimensions();
            foreach (var dimensionDefinitionPair in allRoughnessDimensions) {
                switch (dimensionDefinitionPair.Value.Standard) {
                    case DimensionStandard.ISO4287:
                        iso4287RoughnessCollection.Add(dimensionDefinitionPair.Value);
                    break;
                    case DimensionStandard.ISO13565:
                        iso13565RoughnessCollection.Add(dimensionDefinitionPair.Value);
                    break;
                    case DimensionStandard.DIN4768:
                    case DimensionStandard.DIN4762:
                    case DimensionStandard.Others:
                        iso4768AndDin4762RoughnessCollection.Add(dimensionDefinitionPair.Value);
                    break;
                    case DimensionStandard.Garrolor:
                        garrolorRoughnessCollection.Add(dimensionDefinitionPair.Value);
                    break;
                    default:
                    break;
                }
            }

            // A single root node carries all three categories, so selecting it lists every
            // dimension.
            var node = new EvaluationTreeRootNode();
            node.CategoryNodes.Add(roughness);
            node.CategoryNodes.Add(waviness);
            node.CategoryNodes.Add(primaryProfile);
            EvaluationTreeCollections.Add(node);

            // Registered in primary, waviness, roughness order. getNeedsReportedDimensions walks
            // the library in its stored order and uses the same position in the individuals list.
            ProfileDimensionsDicList.setPProfilesDictionary(primaryProfileDictionary);
            ProfileDimensionsDicList.setWProfilesDictionary(allWavinessDimensions);
            ProfileDimensionsDicList.setRProfilesDictionary(allRoughnessDimensions);
        }

        /// <summary>
        /// Clears the report flag both on the display objects and in the library, because they are
        /// separate objects that do not share the flag.
        /// </summary>
        public void clearReportStatus() {
            foreach (var definition in NeedsReportedDimensions) {
                definition.NeedsReport = false;
            }

            ProfileDimensionsDicList.clearReportStatus();
        }

        public void clearSelections() {
            SelectedReportedDimensions.Clear();
        }

        /// <summary>
        /// Loads every setting stored in the owning command. If the six parallel dimension lists
        /// have different lengths, it returns right after rebuilding the individuals list. In that
        /// case the reported list, custom parameters, PDF and export settings and profile
        /// visibility keep their current values.
        /// </summary>
        public void readFromCommand() {
            if (OwnerCommand == null) {
                return;
            }

            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings
                .DisplayPrecision;
            // With this setting on, lower tolerances are negated when read. For example, a stored
            // 0.002 becomes -0.002 in the definition.
            var minusTolsShowNegative = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings
                .MinusTolsShowNegative;
            ID = OwnerCommand.ID;
            ReferenceName = OwnerCommand.ReferenceName;
            DimensionsOutput = OwnerCommand.DimensionsOutputType.SelectedIndex;
            PlotOutput = OwnerCommand.PlotOutput.SelectedIndex;
            ExportFolder = OwnerCommand.ExportFolder;
            IsParameterCustomized = OwnerCommand.IsParameterCustomized;
            LabelHeaderOutput = OwnerCommand.ReportHeader.SelectedIndex;
            Parameters = new EvaluationParameters(OwnerCommand.isPartProgramInUnitInch()) {
                LambdaC = OwnerCommand.LambdaC,
                LambdaF = OwnerCommand.LambdaF,
                LambdaS = OwnerCommand.LambdaS,
                NumberOfRSections = OwnerCommand.NumberOfRSections,
                PreTravel = OwnerCommand.PreTravel,
                PostTravel = OwnerCommand.PostTravelDistance,
                Ln = OwnerCommand.Ln,
                Lt = OwnerCommand.Lt,
                LambdaFGaussFilter = OwnerCommand.LambdaFGaussFilter,
                ISO4287LambdaCGaussFilter = OwnerCommand.Iso4287LambdaCGaussFilter,
                ISO13565LambdaCGaussFilter = OwnerCommand.Iso13565LambdaCGaussFilter,
                PolynomialDegree = OwnerCommand.PolynomialDegree,
                LambdaFIsOn = OwnerCommand.LambdaFIsOn,
                LambdaSIsOn = OwnerCommand.LambdaSIsOn,
                LambdaSGaussFilter = OwnerCommand.LambdaSGaussFilter,
                SetNumberOfRSectionsToW = OwnerCommand.SetNumberOfRSectionsToW,
            };

            // The individuals list is created fresh from the section settings before dimension
            // values are applied, so per-section names are found by the lookups below.
            DimensionsHaveIndividualsDicList =
                DimsHaveIndividualsManager.createDimNameDefinitionDicListForIndividuals(
                    Parameters.NumberOfRSections, Parameters.SetNumberOfRSectionsToW,
                    ProfileDimensionsDicList, null);

            SerializableList<string> selectedProfile;
            if (OwnerCommand.DimensionNames != null) {
                if (OwnerCommand.DimensionNames.Count != OwnerCommand.DimensionActualValues.Count
                    || OwnerCommand.DimensionNames.Count != OwnerCommand.DimensionLTolValues.Count
                    || OwnerCommand.DimensionNames.Count != OwnerCommand.DimensionUTolValues.Count
                    || OwnerCommand.DimensionNames.Count != OwnerCommand.DimensionsNeedReport.Count
                    || OwnerCommand.DimensionNames.Count != OwnerCommand.DimensionNominalValues.Count) {
                    return;
                }

                // Display rows are created in the saved display order, from names alone. Their
                // values are filled in by the loop that follows.
                var needsReportedDimensions = new ObservableCollection<DimensionDefinition>();

                foreach (var name in OwnerCommand.DimensionNamesDisplayed) {
                    needsReportedDimensions.Add(new DimensionDefinition {
                        Name = name
                    });
                }

                // Each saved entry updates the matching library definition, with the ordinary list
                // searched first and then the individuals list. It also updates the display row of
                // the same name, using ordinal comparison. A name found in neither list gives the
                // row an empty unit.
                for (var i = 0; i < OwnerCommand.DimensionNames.Count; i++) {
                    var unit = "";
                    var dimension = new DimensionDefinition(OwnerCommand.DimensionNames[i],
                        OwnerCommand.DimensionsNeedReport[i], OwnerCommand.DimensionUTolValues[i],
                        OwnerCommand.DimensionLTolValues[i] *
                        (minusTolsShowNegative ? -1.0 : 1.0),
                        OwnerCommand.DimensionActualValues[i],
                        OwnerCommand.DimensionNominalValues[i]);
                    var definitionInLib = ProfileDimensionsDicList.lookForDimDefinitionByName(dimension.Name) ?? DimensionsHaveIndividualsDicList.lookForDimDefinitionByName(dimension.Name);
                    if (definitionInLib != null) {
                        definitionInLib.updateValuesFrom(dimension);
                        unit = definitionInLib.Unit;
                    }

                    var definitionInDisplay = needsReportedDimensions.FirstOrDefault(
                        x => string.Compare(x.Name, dimension.Name, StringComparison.Ordinal) == 0);
                    if (definitionInDisplay != null) {
                        definitionInDisplay.Unit = unit;
                        definitionInDisplay.updateValuesFrom(dimension);
                    }
                }

                NeedsReportedDimensions = needsReportedDimensions;
                readDimsHaveCustParamsFromCommand();
                updateHasCustParamsFlag();
            }

            PdfReport = OwnerCommand.PdfReport.SelectedIndex;
            readExportProfileFormatFromCommand();

            // Holding setterCount above zero makes the visibility setters below skip their redraw.
            // The caller draws afterwards, as outputPlotToBmp does.
            setterCount++;
            selectedProfile = OwnerCommand.ProfilesNeedBeDisplayed;
            // An empty saved list shows the W and P lines by default. A saved D entry shows D
            // alone, because its setter turns everything else off. Otherwise each saved key is
            // switched on in turn.
            if (OwnerCommand.ProfilesNeedBeDisplayed.Count == 0) {
                WProfileNeedDisplay = true;
                PProfileNeedDisplay = true;
            } else {
                if (selectedProfile.Exists(item => item == ProfileLineKeys.D.ToString())) {
                    DProfileNeedDisplay = true;
                } else {
                    if (selectedProfile.Exists(item => item == ProfileLineKeys.P.ToString())) {
                        PProfileNeedDisplay = true;
                    }

                    if (selectedProfile.Exists(item => item == ProfileLineKeys.R.ToString())) {
                        RProfileNeedDisplay = true;
                    }

                    if (selectedProfile.Exists(item => item == ProfileLineKeys.W.ToString())) {
                        WProfileNeedDisplay = true;
                    }

                    if (selectedProfile.Exists(item => item == ProfileLineKeys.Rk.ToString())) {
                        RkProfileNeedDisplay = true;
                    }

                    if (selectedProfile.Exists(item => item == ProfileLineKeys.Wk.ToString())) {
                        WkProfileNeedDisplay = true;
                    }

                    if (selectedProfile.Exists(item => item == ProfileLineKeys.RmrLine.ToString())) {
                        RmrNeedDisplay = true;
                    }
                }
            }

            setterCount--;
        }

        /// <summary>
        /// Format 1 fills the TXT options and format 2 the PR options. Any other value resets both
        /// option sets to defaults. Only the TXT set carries the result flag.
        /// </summary>
        private void readExportProfileFormatFromCommand() {
            ProfileExportFormat = OwnerCommand.ProfileFileType.SelectedIndex;

            if (ProfileExportFormat == 1) {
                ExportTxtFormatOptions.IsResultRequired = OwnerCommand.IsResultRequired;
                ExportTxtFormatOptions.IsDProfileRequired = OwnerCommand.IsDProfileRequired;
                ExportTxtFormatOptions.IsPProfileRequired = OwnerCommand.IsPProfileRequired;
                ExportTxtFormatOptions.IsRProfile4287Required = OwnerCommand.IsRProfile4287Required;
                ExportTxtFormatOptions.IsRProfile13565Required = OwnerCommand.IsRProfile13565Required;
                ExportTxtFormatOptions.IsWProfile4287Required = OwnerCommand.IsWProfile4287Required;
                ExportTxtFormatOptions.IsWProfile13565Required = OwnerCommand.IsWProfile13565Required;
            } else if (ProfileExportFormat == 2) {
                ExportPRFormatOptions.IsDProfileRequired = OwnerCommand.IsDProfileRequired;
                ExportPRFormatOptions.IsPProfileRequired = OwnerCommand.IsPProfileRequired;
                ExportPRFormatOptions.IsRProfile4287Required = OwnerCommand.IsRProfile4287Required;
                ExportPRFormatOptions.IsRProfile13565Required = OwnerCommand.IsRProfile13565Required;
                ExportPRFormatOptions.IsWProfile4287Required = OwnerCommand.IsWProfile4287Required;
                ExportPRFormatOptions.IsWProfile13565Required = OwnerCommand.IsWProfile13565Required;
            } else {
                ExportTxtFormatOptions.setDefaultValues();
                ExportPRFormatOptions.setDefaultValues();
            }
        }

        /// <summary>
        /// Mirror of readExportProfileFormatFromCommand. When no profile file is chosen, every
        /// export flag on the command is cleared, so stale flags are not saved.
        /// </summary>
        private void saveExportProfileFormatToCommand() {
            OwnerCommand.ProfileFileType.SelectedIndex = ProfileExportFormat;

            if (ProfileExportFormat == 1) {
                OwnerCommand.IsResultRequired = ExportTxtFormatOptions.IsResultRequired;
                OwnerCommand.IsDProfileRequired = ExportTxtFormatOptions.IsDProfileRequired;
                OwnerCommand.IsPProfileRequired = ExportTxtFormatOptions.IsPProfileRequired;
                OwnerCommand.IsRProfile4287Required = ExportTxtFormatOptions.IsRProfile4287Required;
                OwnerCommand.IsRProfile13565Required =
                    ExportTxtFormatOptions.IsRProfile13565Required;
                OwnerCommand.IsWProfile4287Required = ExportTxtFormatOptions.IsWProfile4287Required;
                OwnerCommand.IsWProfile13565Required =
                    ExportTxtFormatOptions.IsWProfile13565Required;
            } else if (ProfileExportFormat == 2) {
                OwnerCommand.IsDProfileRequired = ExportPRFormatOptions.IsDProfileRequired;
                OwnerCommand.IsPProfileRequired = ExportPRFormatOptions.IsPProfileRequired;
                OwnerCommand.IsRProfile4287Required = ExportPRFormatOptions.IsRProfile4287Required;
                OwnerCommand.IsRProfile13565Required =
                    ExportPRFormatOptions.IsRProfile13565Required;
                OwnerCommand.IsWProfile4287Required = ExportPRFormatOptions.IsWProfile4287Required;
                OwnerCommand.IsWProfile13565Required =
                    ExportPRFormatOptions.IsWProfile13565Required;
            } else {
                OwnerCommand.IsResultRequired = false;
                OwnerCommand.IsDProfileRequired = false;
                OwnerCommand.IsPProfileRequired = false;
                OwnerCommand.IsRProfile4287Required = false;
                OwnerCommand.IsRProfile13565Required = false;
                OwnerCommand.IsWProfile4287Required = false;
                OwnerCommand.IsWProfile13565Required = false;
            }
        }

        /// <summary>
        /// Index 0 holds the R settings, 1 the W settings and 2 the P settings, the order in which
        /// readDimsHaveCustParamsFromCommand adds them. Both lists need at least three entries.
        /// </summary>
        private void saveDimsHaveCustParamsToCommand() {
            var xdc = DimsHaveAdditionalParams.Xdcs[0];
            OwnerCommand.RdcMaterialRatio1 = xdc.MaterialRatio1;
            OwnerCommand.RdcMaterialRatio2 = xdc.MaterialRatio2;

            var xmr = DimsHaveAdditionalParams.Xmrs[0];
            OwnerCommand.RmrCuttingDepth = xmr.CuttingDepth;
            // The cutting-depth unit is stored on the command as an int and converted back to the
            // enum when read.
            OwnerCommand.RmrCuttingDepthUnit = (int)xmr.CuttingDepthUnit;
            OwnerCommand.RmrRefMaterialRatio = xmr.ReferenceMR;

            xdc = DimsHaveAdditionalParams.Xdcs[2];
            OwnerCommand.PdcMaterialRatio1 = xdc.MaterialRatio1;
            OwnerCommand.PdcMaterialRatio2 = xdc.MaterialRatio2;

            xmr = DimsHaveAdditionalParams.Xmrs[2];
            OwnerCommand.PmrCuttingDepth = xmr.CuttingDepth;
            OwnerCommand.PmrCuttingDepthUnit = (int)xmr.CuttingDepthUnit;
            OwnerCommand.PmrRefMaterialRatio = xmr.ReferenceMR;

            xdc = DimsHaveAdditionalParams.Xdcs[1];
            OwnerCommand.WdcMaterialRatio1 = xdc.MaterialRatio1;
            OwnerCommand.WdcMaterialRatio2 = xdc.MaterialRatio2;

            xmr = DimsHaveAdditionalParams.Xmrs[1];
            OwnerCommand.WmrCuttingDepth = xmr.CuttingDepth;
            OwnerCommand.WmrCuttingDepthUnit = (int)xmr.CuttingDepthUnit;
            OwnerCommand.WmrRefMaterialRatio = xmr.ReferenceMR;
        }

        /// <summary>
        /// Clears and refills both lists in R, W, P order, one material-ratio entry and one
        /// cutting-depth entry per profile, matching the indexes used when saving.
        /// </summary>
        private void readDimsHaveCustParamsFromCommand() {
            DimsHaveAdditionalParams.clear();
            var xdc = new XdcDefinition {
                MaterialRatio1 = OwnerCommand.RdcMaterialRatio1,
                MaterialRatio2 = OwnerCommand.RdcMaterialRatio2
            };
            var xmr = new XmrDefinition {
                CuttingDepth = OwnerCommand.RmrCuttingDepth,
                ReferenceMR = OwnerCommand.RmrRefMaterialRatio,
                CuttingDepthUnit = (RmrCuttingDepthUnitEnum)OwnerCommand.RmrCuttingDepthUnit
            };
            DimsHaveAdditionalParams.Xmrs.Add(xmr);
            DimsHaveAdditionalParams.Xdcs.Add(xdc);

            xdc = new XdcDefinition {
                MaterialRatio1 = OwnerCommand.WdcMaterialRatio1,
                MaterialRatio2 = OwnerCommand.WdcMaterialRatio2
            };
            xmr = new XmrDefinition {
                CuttingDepth = OwnerCommand.WmrCuttingDepth,
                ReferenceMR = OwnerCommand.WmrRefMaterialRatio,
                CuttingDepthUnit = (RmrCuttingDepthUnitEnum)OwnerCommand.WmrCuttingDepthUnit
            };
            DimsHaveAdditionalParams.Xmrs.Add(xmr);
            DimsHaveAdditionalParams.Xdcs.Add(xdc);

            xdc = new XdcDefinition {
                MaterialRatio1 = OwnerCommand.PdcMaterialRatio1,
                MaterialRatio2 = OwnerCommand.PdcMaterialRatio2
            };
            xmr = new XmrDefinition {
                CuttingDepth = OwnerCommand.PmrCuttingDepth,
                ReferenceMR = OwnerCommand.PmrRefMaterialRatio,
                CuttingDepthUnit = (RmrCuttingDepthUnitEnum)OwnerCommand.PmrCuttingDepthUnit
            };
            DimsHaveAdditionalParams.Xmrs.Add(xmr);
            DimsHaveAdditionalParams.Xdcs.Add(xdc);
        }

        /// <summary>
        /// Marks both the library definition and the display row for each dimension that has extra
        /// parameters. Nothing here resets the flag to false.
        /// </summary>
        private void updateHasCustParamsFlag() {
            foreach (var name in DimsHaveAdditionalParams.getDimNamesHaveAdditionalParams()) {
                var definitionInLib = ProfileDimensionsDicList.lookForDimDefinitionByName(name);
                if (definitionInLib != null) {
                    definitionInLib.HasAdditionalParams = true;
                }

                var definitionInDisplay =
                    NeedsReportedDimensions.FirstOrDefault(item => item.Name == name);
                if (definitionInDisplay != null) {
                    definitionInDisplay.HasAdditionalParams = true;
                }
            }
        }

        /* Refresh needed reported dimensions when number of section changes
     * More specifically, replace all those dimension which has individual section with new dimension with new section number
     */
        private void refreshNeededReportedWhenSectionNumChanged() {
            // Rebuilds the reported list after the section count changed. Names without "(" are
            // kept. A name such as Abc(2) is cut by its last three characters to Abc, and Abc(1)
            // up to Abc(n) are added from the individuals list with their customizations cleared.
            // Each base name is expanded only once, however many of its sections were listed.
            var newNeedBeReportedDimensions = new List<DimensionDefinition>();
            var recordedDimNames = new List<string>();
            foreach (var dimensionDefinition in NeedsReportedDimensions) {
                if (!dimensionDefinition.Name.Contains("(")) {
                    newNeedBeReportedDimensions.Add(dimensionDefinition);
                } else {
                    var originDimensionName =
                        dimensionDefinition.Name.Substring(0, dimensionDefinition.Name.Length - 3);
                    if (!recordedDimNames.Contains(originDimensionName)) {
                        // find all individual roughness dimensions
                        for (var i = 0; i < Parameters.NumberOfRSections; i++) {
                            var individualDimName = originDimensionName + "(" + (i + 1) + ")";

                            var definitionInLib =
                                DimensionsHaveIndividualsDicList.lookForDimDefinitionByName(
                                    individualDimName);

                            // Sections that the rebuilt individuals list does not contain are
                            // skipped, so the new list can be shorter than the section count.
                            if (definitionInLib != null) {
                                definitionInLib.clearCustomizedValues();
                                newNeedBeReportedDimensions.Add(definitionInLib);
                            }
                        }

                        recordedDimNames.Add(originDimensionName);
                    }
                }
            }

            NeedsReportedDimensions =
                newNeedBeReportedDimensions.ToObservableCollection();
        }

        /* update the customization related properties of those needed reported dimensions from user interface
         */
        public void updateCustomizedValuesFromUserInterface() {
            // Pushes customizations typed into the display rows back into the matching library
            // definition. Rows with no library match are skipped.
            foreach (var dimension in NeedsReportedDimensions) {
                var definitionInLib = ProfileDimensionsDicList.lookForDimDefinitionByName(dimension.Name) ??
                                      DimensionsHaveIndividualsDicList.lookForDimDefinitionByName (dimension.Name);
                if (definitionInLib == null) {
                    continue;
                }

                definitionInLib.updateCustomizedValuesFrom(dimension);
            }
        }

        /// <summary>
        /// Copies actual values from the library definitions into the display rows, the opposite
        /// direction from updateCustomizedValuesFromUserInterface.
        /// </summary>
        public void updateResultsToReportedCollection() {
            foreach (var dimension in NeedsReportedDimensions) {
                var definitionInLib = ProfileDimensionsDicList.lookForDimDefinitionByName(dimension.Name) ??
                                      DimensionsHaveIndividualsDicList.lookForDimDefinitionByName(dimension.Name);
                if (definitionInLib != null) {
                    dimension.ActualValue = definitionInLib.ActualValue;
                }
            }
        }

        /// <summary>
        /// Writes everything back into the owning command. It writes scalars and filter parameters,
        /// then the dimension lists, with every library definition plus its per-section copies. It
        /// also writes the displayed names, export settings and custom parameters, and finally the
        /// visible profile keys. It ends by rendering the plot bitmap without recomputing chart
        /// data.
        /// </summary>
        public void saveToCommand() {
            if (OwnerCommand == null) {
                return;
            }

            OwnerCommand.ID = ID;
            OwnerCommand.DimensionsOutputType.SelectedIndex = DimensionsOutput;
            OwnerCommand.ReferenceName = ReferenceName;
            OwnerCommand.PlotOutput.SelectedIndex = PlotOutput;

            OwnerCommand.ReportHeader.SelectedIndex = LabelHeaderOutput;

            OwnerCommand.IsParameterCustomized = IsParameterCustomized;
            OwnerCommand.LambdaC = Parameters.LambdaC;
            OwnerCommand.LambdaF = Parameters.LambdaF;
            OwnerCommand.LambdaS = Parameters.LambdaS;
            OwnerCommand.NumberOfRSections = Parameters.NumberOfRSections;
            OwnerCommand.PreTravel = Parameters.PreTravel;
            OwnerCommand.PostTravelDistance = Parameters.PostTravel;
            OwnerCommand.Ln = Parameters.Ln;
            OwnerCommand.Lt = Parameters.Lt;
            OwnerCommand.LambdaFGaussFilter = Parameters.LambdaFGaussFilter;
            OwnerCommand.Iso4287LambdaCGaussFilter = Parameters.ISO4287LambdaCGaussFilter;
            OwnerCommand.Iso13565LambdaCGaussFilter = Parameters.ISO13565LambdaCGaussFilter;
            OwnerCommand.PolynomialDegree = Parameters.PolynomialDegree;
            OwnerCommand.LambdaFIsOn = Parameters.LambdaFIsOn;
            OwnerCommand.LambdaSIsOn = Parameters.LambdaSIsOn;
            OwnerCommand.LambdaSGaussFilter = Parameters.LambdaSGaussFilter;
            OwnerCommand.PointDistance = Parameters.PointDistance;
            OwnerCommand.SetNumberOfRSectionsToW = Parameters.SetNumberOfRSectionsToW;

            // The parallel lists are emptied first, because saveDimensionInfoToCommand appends.
            // Without this, repeated saves would accumulate duplicate entries.
            OwnerCommand.DimensionNames.Clear();
            OwnerCommand.DimensionsNeedReport.Clear();
            OwnerCommand.DimensionActualValues.Clear();
            OwnerCommand.DimensionNominalValues.Clear();
            OwnerCommand.DimensionLTolValues.Clear();
            OwnerCommand.DimensionUTolValues.Clear();
            OwnerCommand.DimensionNamesDisplayed.Clear();
            OwnerCommand.DimensionUnits.Clear();

            // Every library definition is written, selected or not. Its per-section copies follow
            // it.
            foreach (var dic in ProfileDimensionsDicList) {
                foreach (var keyDimDefinitionPair in dic) {
                    var dimensionDefinition = keyDimDefinitionPair.Value;
                    OwnerCommand.saveDimensionInfoToCommand(dimensionDefinition);
                    if (DimsHaveIndividualsManager.dimensionHasIndividualSections(
                        dimensionDefinition.Name)) {
                        // Each letter i in the name is replaced by the section number. For
                        // example, a template Abc(i) becomes Abc(2) for the second section.
                        // Sections missing from the individuals list are skipped.
                        for (var i = 1; i < Parameters.NumberOfRSections + 1; i++) {
                            string individualDefinitionName =
                                dimensionDefinition.Name.Replace("i", i.ToString());

                            var definitionInLib =
                                DimensionsHaveIndividualsDicList.lookForDimDefinitionByName(
                                    individualDefinitionName);

                            if (definitionInLib == null) {
                                continue;
                            }

                            OwnerCommand.saveDimensionInfoToCommand(definitionInLib);
                        }
                    }
                }
            }

            foreach (var dimension in NeedsReportedDimensions) {
                OwnerCommand.DimensionNamesDisplayed.Add(dimension.Name);
            }

            OwnerCommand.ExportFolder = ExportFolder;

            OwnerCommand.PdfReport.SelectedIndex = PdfReport;
            saveExportProfileFormatToCommand();
            saveDimsHaveCustParamsToCommand();
            // Runs after every field above has been set, so the internal commands see the final
            // settings.
            OwnerCommand.CreateInternalCommands();

            SerializableList<string> selectedProfile = new SerializableList<string>();
            // D is saved alone, matching its exclusive display rule. Otherwise each visible key is
            // saved, and readFromCommand restores them the same way.
            if (DProfileNeedDisplay) {
                selectedProfile.Add(ProfileLineKeys.D.ToString());
            } else {
                if (PProfileNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.P.ToString());
                }

                if (RProfileNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.R.ToString());
                }

                if (WProfileNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.W.ToString());
                }

                if (RkProfileNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.Rk.ToString());
                }

                if (WkProfileNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.Wk.ToString());
                }

                if (RmrNeedDisplay) {
                    selectedProfile.Add(ProfileLineKeys.RmrLine.ToString());
                }
            }

            OwnerCommand.ProfilesNeedBeDisplayed = selectedProfile;
            // False skips chart-data recomputation: outputPlotToBmp reloads settings and scan but
            // reuses the existing profile lines.
            outputPlotToBmp(false);
        }

        /// <summary>
        /// Collects the library definitions flagged for report. Dimensions with individual sections
        /// are replaced by their per-section copies, named with the last three characters cut and
        /// "(k)" added for k from 1 to the section count, looked up in the individuals dictionary
        /// at the same position. A section count of 0 or less drops them.
        /// </summary>
        private ObservableCollection<DimensionDefinition> getNeedsReportedDimensions() {
            var needsReportedDimensions = new ObservableCollection<DimensionDefinition>();

            // Position counter that pairs each library dictionary with the individuals dictionary
            // at the same index.
            var iDic = 0;
            foreach (var dic in ProfileDimensionsDicList) {
                foreach (var kv in dic) {
                    if (!kv.Value.NeedsReport) {
                        continue;
                    }

                    if (!DimsHaveIndividualsManager.dimensionHasIndividualSections(kv.Value.Name)) {
                        needsReportedDimensions.Add(kv.Value);
                    } else {
                        if (Parameters.NumberOfRSections <= 0) {
                            continue;
                        }

                        for (var i = 1; i < Parameters.NumberOfRSections + 1; i++) {
                            var definitionName = kv.Value.Name.Substring(0, kv.Value.Name.Length - 3) +
                                                 "(" + i + ")";
                            if (DimensionsHaveIndividualsDicList[iDic].ContainsKey(definitionName)) {
                                needsReportedDimensions.Add(
                                    DimensionsHaveIndividualsDicList[iDic][definitionName]);
                            }
                        }
                    }
                }

                iDic++;
            }

            return needsReportedDimensions;
        }

        /// <summary>
        /// Converts the UI parameters into the evaluation's form. A disabled lambda S or lambda F
        /// is passed as 0.0; for example LambdaS 2.5 with LambdaSIsOn false gives 0.0. Each Gauss
        /// filter setting becomes true only when its index is 1.
        /// </summary>
        private RoughnessParameters buildParameters() {
            var lambdaS = Parameters.LambdaSIsOn ? Parameters.LambdaS : 0.0;
            var lambdaF = Parameters.LambdaFIsOn ? Parameters.LambdaF : 0.0;

            return new RoughnessParameters(
                Parameters.PointDistance, lambdaS,
                Parameters.LambdaC, lambdaF,
                Parameters.ISO4287LambdaCGaussFilter == 1, Parameters.ISO13565LambdaCGaussFilter == 1,
                Parameters.LambdaFGaussFilter == 1,
                Parameters.NumberOfRSections,
                Parameters.PreTravel,
                Parameters.SetNumberOfRSectionsToW,
                Parameters.PolynomialDegree,
                Parameters.LambdaSGaussFilter == 1
            );
        }

        /// <summary>
        /// The reported list is made of new definition objects built from the library entries.
        /// Edits in the grid therefore stay in these rows until
        /// updateCustomizedValuesFromUserInterface copies them back.
        /// </summary>
        public void updateDefaultReportedDimensionsFromSelected() {
            var reportedDimensions = new ObservableCollection<DimensionDefinition>();
            var result = getNeedsReportedDimensions();
            foreach (var dimensionDefinition in result) {
                reportedDimensions.Add(new DimensionDefinition(dimensionDefinition));
            }

            NeedsReportedDimensions = reportedDimensions;
        }

        /// <summary>
        /// Records the current selection as the saved baseline, so the next comparison in
        /// saveReportStatusToFileWhenDiffers starts from here.
        /// </summary>
        public void setLastSelectedDimensionNames() {
            var lastSelectedDimensions = ProfileDimensionsDicList.getSelected();
            lastSelectedDimensionNames =
                lastSelectedDimensions.Select(dimension => dimension.Name).ToList();
        }

        /// <summary>
        /// Clearing ReferenceName first goes through its setter, so evaluation and the
        /// reported-list rebuild can run before the scan list is refilled. The list is then rebuilt
        /// from the scans found before the current command.
        /// </summary>
        public void updateValidScanNames() {
            ReferenceName = null;
            ValidScanNames.Clear();

            findValidScans();
            foreach (var command in validScans) {
                ValidScanNames.Add(command.ID);
            }
        }

        /// <summary>
        /// Reloads the raw profile and point distance from the named scan. Nothing happens when no
        /// name is set or no scan is found, so previous data remains.
        /// </summary>
        public void updateFromScan() {
            if (string.IsNullOrEmpty(ReferenceName)) {
                return;
            }

            var scanner = OwnerCommand.searchRoughnessScan(ReferenceName, OwnerCommand);

            if (scanner == null) {
                return;
            }

            rawProfile = OwnerCommand.getRawProfiles(scanner);
            Parameters.PointDistance = scanner.PointDistance;
        }

        public void clearPreviousResults() {
            ProfileDimensionsDicList.clearPreviousResult();
            DimensionsHaveIndividualsDicList.clearPreviousResult();
            foreach (var dimension in NeedsReportedDimensions) {
                dimension.clearLastResultantValues();
            }
        }

        /// <summary>
        /// Valid only if the reference scan can be found searching from the program's current
        /// command.
        /// </summary>
        public bool isInsertionValid() {
            if (OwnerCommand.searchRoughnessScan(ReferenceName,
                OwnerCommand.CommandManager.PartProgramManager.CurrentCommand) == null) {

                return false;
            }

            return true;
        }

        /// <summary>
        /// Evaluates the raw profile. The section-change check runs before the individuals list is
        /// rebuilt, and it passes the previous list in. If sections changed and any per-section
        /// dimension is reported, the reported list is regenerated. Invalid data returns false and
        /// leaves the previous results in place.
        /// </summary>
        public bool evaluateProfileResults() {
            var parameters = buildParameters();
            var areDimsHaveIndividuleSchanged = DimsHaveIndividualsManager.areDimsHaveIndividualSectionChanged(parameters.numberOfRSections, parameters.setNumberOfRSectionsToW);
            DimensionsHaveIndividualsDicList = DimsHaveIndividualsManager.createDimNameDefinitionDicListForIndividuals(
                Parameters.NumberOfRSections, Parameters.SetNumberOfRSectionsToW, ProfileDimensionsDicList,
                DimensionsHaveIndividualsDicList
            );
            if (areDimsHaveIndividuleSchanged && DimensionsHaveIndividualsDicList.reportAny()) {
                refreshNeededReportedWhenSectionNumChanged();
            }

            // The manager receives true for metric, which is the negation of the inch check.
            var manager = new EvaluationManager(rawProfile, parameters,
                !OwnerCommand.isPartProgramInUnitInch());
            if (!manager.isDataValid()) {
                return false;
            }

            var iso4287Results = manager.calculateISO4287Results();
            var iso13565Results = manager.calculateISO13565Results();
            // Material-ratio dimensions are computed from the ISO 4287 results using the extra
            // parameters loaded from the command.
            manager.calcDimsHaveAdditionalParams(DimsHaveAdditionalParams, iso4287Results);
            setProfileResults(iso13565Results, iso4287Results);

            return true;
        }

        /// <summary>
        /// True only when every dimension in the selected node is marked for report. An empty node
        /// counts as all reported.
        /// </summary>
        public void updateSelectAllFlag() {
            IsAllReported = true;
            foreach (var dimension in DimensionsInSelectedNode) {
                if (!dimension.NeedsReport) {
                    IsAllReported = false;
                    return;
                }
            }
        }

        public void updateSelectedDimensionCount() {
            SelectedDimensionCount = ProfileDimensionsDicList.getSelected().Count;
        }

        /// <summary>
        /// Writes actual values into the library definitions by name, with the ordinary list
        /// searched before the individuals list. Names found in neither are ignored. Without an
        /// argument, the names and values come from the stored profile results.
        /// </summary>
        public void updateProfilesWithActualValues(Dictionary<string, double> resultDic = null) {
            if (resultDic == null) {
                resultDic = profileResults.buildNameValueDictionary();
            }

            foreach (var r in resultDic) {
                var dimension = ProfileDimensionsDicList.lookForDimDefinitionByName(r.Key) ?? DimensionsHaveIndividualsDicList.lookForDimDefinitionByName(r.Key);
                if (dimension != null) {
                    dimension.ActualValue = r.Value;
                }
            }
        }

        /// <summary>
        /// Only widens the bounds passed in, so the caller must seed them. With min = max = 0 and
        /// values {-1, 3} the result is min -1 and max 3. With values {2, 5} the result is min 0
        /// and max 5, because no value went below the seed.
        /// </summary>
        public void getLimits(List<double> values, ref double max, ref double min) {
            foreach (var value in values) {
                if (min > value) {
                    min = value;
                }

                if (max < value) {
                    max = value;
                }
            }
        }

        /// <summary>
        /// Empties every profile line and the Rmr grid lines. The section lines are not cleared
        /// here, because updateSectionLines replaces them on each plot.
        /// </summary>
        public void clearProfilesChartData() {
            ProfileLines[ProfileLineKeys.P].Clear();
            ProfileLines[ProfileLineKeys.R].Clear();
            ProfileLines[ProfileLineKeys.W].Clear();
            ProfileLines[ProfileLineKeys.Rk].Clear();
            ProfileLines[ProfileLineKeys.Wk].Clear();
            ProfileLines[ProfileLineKeys.D].Clear();
            ProfileLines[ProfileLineKeys.RmrLine].Clear();

            AccessaryLines[ProfileLineKeys.RmrGridLines].Clear();
        }

        /// <summary>
        /// Rebuilds every chart line from the stored results. The P, R and W lines come from the
        /// ISO 4287 profiles, Rk and Wk from the ISO 13565 profiles, the Rmr line and grid from the
        /// ISO 4287 material ratios, and D from the raw profile. Assumes an evaluation has stored
        /// results.
        /// </summary>
        public void updateProfilesChartData() {
            var iso4287Results = profileResults.ISO4287ProfileResult;
            var iso13565Results = profileResults.ISO13565ProfileResult;

            var P = iso4287Results.PrimaryProfiles;
            var R4287 = iso4287Results.RoughnessProfiles;
            var W4287 = iso4287Results.WavinessProfiles;
            var R13565 = iso13565Results.RoughnessProfiles;
            var W13565 = iso13565Results.WavinessProfiles;

            var helper = new ChartDataHelper(Parameters);

            ProfileLines[ProfileLineKeys.P] = helper.buildProfilePoints(P);
            ProfileLines[ProfileLineKeys.R] = helper.buildProfilePoints(R4287);
            ProfileLines[ProfileLineKeys.W] = helper.buildProfilePoints(W4287);
            ProfileLines[ProfileLineKeys.Rk] = helper.buildProfilePoints(R13565);
            ProfileLines[ProfileLineKeys.Wk] = helper.buildProfilePoints(W13565);

            // The Rmr axis range starts at 0 to 1 and is passed by reference so the helper can
            // adjust it. The final range is kept for the chart and the PDF report.
            var rmrRange = new Range(0.0, 1.0);
            ProfileLines[ProfileLineKeys.RmrLine] = helper.buildRmrPoints(iso4287Results.getRMaterioRatios(),
                iso4287Results.getRIntersectitons(), ref rmrRange);
            RmrSlaveAxisRange = rmrRange;
            AccessaryLines[ProfileLineKeys.RmrGridLines] =
                helper.buildRmrGridLines(R4287);

            updateSectionLines(RmrNeedDisplay);

            var convertedRP = new List<double>();
            // Raw heights are multiplied by 1,000,000 for inch programs and 1,000 otherwise. For
            // example, a metric raw value of 0.002 is plotted as 2.0.
            var convertRatio = OwnerCommand.isPartProgramInUnitInch() ? 1000000.0 : 1000.0;
            for (var profileiTiIdx = 0; profileiTiIdx < rawProfile.Count; profileiTiIdx++) {
                convertedRP.Add(rawProfile[profileiTiIdx] * convertRatio);
            }

            ProfileLines[ProfileLineKeys.D] = helper.buildProfilePoints(convertedRP);
        }

        /// <summary>
        /// Empties only the bound collections. The full lines in ProfileLines stay available for
        /// the next plot.
        /// </summary>
        public void clearPlotChart() {
            RProfileChartData.Clear();
            PProfileChartData.Clear();
            WProfileChartData.Clear();
            RkProfileChartData.Clear();
            WkProfileChartData.Clear();
            DProfileChartData.Clear();
            RmrChartData.Clear();
        }

        /// <summary>
        /// Bound collections are cleared first because plotProfiles only appends; without this,
        /// lines would repeat.
        /// </summary>
        public void updateProfilesChart(bool forOutputWindow = false) {
            clearPlotChart();
            plotProfiles(forOutputWindow);
        }

        /// <summary>
        /// A single section is drawn unless R or Rk is shown, or W or Wk is shown while sections
        /// are applied to waviness. For example, with W only, 5 sections and that flag off, one
        /// section is drawn; with the flag on, five are drawn.
        /// </summary>
        private void updateSectionLines(bool rmrNeedDisplay) {
            var helper = new ChartDataHelper(Parameters);

            int sectionNumberOnDisplay = 1;

            if (RProfileNeedDisplay || RkProfileNeedDisplay || ((WProfileNeedDisplay || WkProfileNeedDisplay) && Parameters.SetNumberOfRSectionsToW)) {
                sectionNumberOnDisplay = Parameters.NumberOfRSections;
            }

            AccessaryLines[ProfileLineKeys.SectionLines] = helper.buildProfileSectionLines(ProfileLines,
                sectionNumberOnDisplay, rmrNeedDisplay);
        }

        /// <summary>
        /// Copies the visible lines into the bound collections. D is drawn alone. Otherwise R is
        /// always drawn, with either the Rmr line or the P, W, Rk and Wk lines. Invisible lines
        /// still get points here, and their visibility is handled by the view. Section lines are
        /// then recomputed and both plotters are set to auto-fit.
        /// </summary>
        public void plotProfiles(bool forOutputWindow = false) {
            if (DProfileNeedDisplay) {
                foreach (var p in ProfileLines[ProfileLineKeys.D]) {
                    DProfileChartData.Add(p);
                }
            } else {
                foreach (var p in ProfileLines[ProfileLineKeys.R]) {
                    RProfileChartData.Add(p);
                }

                if (RmrNeedDisplay) {
                    foreach (var p in ProfileLines[ProfileLineKeys.RmrLine]) {
                        RmrChartData.Add(p);
                    }
                } else {
                    foreach (var p in ProfileLines[ProfileLineKeys.P]) {
                        PProfileChartData.Add(p);
                    }

                    foreach (var p in ProfileLines[ProfileLineKeys.W]) {
                        WProfileChartData.Add(p);
                    }

                    foreach (var p in ProfileLines[ProfileLineKeys.Rk]) {
                        RkProfileChartData.Add(p);
                    }

                    foreach (var p in ProfileLines[ProfileLineKeys.Wk]) {
                        WkProfileChartData.Add(p);
                    }
                }
            }

            updateSectionLines(RmrNeedDisplay);

            // plot within new view
            if (forOutputWindow) {
                // The off-screen output view is drawn into when rendering the bitmap, and the
                // visible window otherwise.
                outPutWindow.plotSectionLines();
                outPutWindow.ProfilesPlotter.IsAutoFitEnabled = true;

                outPutWindow.plotRmrGridLines();
                outPutWindow.RmrPlotter.IsAutoFitEnabled = true;
            }
            // plot within generic view
            else {
                MainWindow.plotSectionLines();
                MainWindow.ProfilesPlotter.IsAutoFitEnabled = true;

                MainWindow.plotRmrGridLines();
                MainWindow.RmrPlotter.IsAutoFitEnabled = true;
            }
        }

        /// <summary>
        /// The list is replaced by scans found searching backward from the program's current
        /// command.
        /// </summary>
        private void findValidScans() {
            validScans.Clear();
            validScans = OwnerCommand.findRoughnessScansBack(OwnerCommand.CommandManager.PartProgramManager.CurrentCommand);
        }

        /// <summary>
        /// Copies filter settings from the selected scan. For example, Lt 4.0 gives lambda F 1.333,
        /// and lambda C 0.8 with a pre-travel factor of 1 gives 0.4 pre-travel. Lambda F is turned
        /// off, lambda S on, and polynomial degree is 1. It returns early when the list is empty,
        /// the name is null, or the scan is not a roughness scan.
        /// </summary>
        public void updateScanParametersFromReferenceName() {
            if (ValidScanNames.Count <= 0 || ReferenceName == null) {
                return;
            }

            var referenceRoughness =
                validScans.Find(cmd => cmd.ID == ReferenceName) as IRoughness;

            if (referenceRoughness == null) {
                return;
            }

            // Pre-travel and post-travel become half of lambda C times the scan's stored values.
            Parameters = new EvaluationParameters(OwnerCommand.isPartProgramInUnitInch()) {
                LambdaC = referenceRoughness.LambdaC,
                LambdaS = referenceRoughness.LambdaS,
                LambdaF = referenceRoughness.Lt / 3.0,
                LambdaFIsOn = false,
                LambdaSIsOn = true,
                NumberOfRSections = referenceRoughness.NumberOfSections,
                SetNumberOfRSectionsToW = false,
                Ln = referenceRoughness.Ln,
                Lt = referenceRoughness.Lt,
                PreTravel = referenceRoughness.LambdaC * 0.5 * referenceRoughness.PreTravel,
                PostTravel = referenceRoughness.LambdaC * 0.5 * referenceRoughness.PostTravel,
                PointDistance = referenceRoughness.PointDistance,
                PolynomialDegree = 1,
            };

            rawProfile = OwnerCommand.getRawProfiles(referenceRoughness);
        }

        /// <summary>
        /// Builds the export path from the part program file name, the command ID, a time stamp and
        /// a type tag. For example, part file Part1 and ID RE1 give Part1_RE1_Profiles_ followed by
        /// the stamp and .txt. The extension is the enum name in lower case.
        /// </summary>
        private string getExportFileName(ExportedFileTypeEnum exportedFileType) {
            var destinationFolder = ExportFolder;
            try {
                if (!Directory.Exists(ExportFolder)) {
                    Directory.CreateDirectory(ExportFolder);
                }
            } catch (Exception) {
                // If the configured folder cannot be created (for example if it is null or
                // invalid), files go to an "Exported Files" folder in the product data path
                // instead.
                destinationFolder = Path.Combine(OwnerCommand.ProductVisibleDataPath, "Exported Files");
                if (!Directory.Exists(destinationFolder)) {
                    Directory.CreateDirectory(destinationFolder);
                }
            }

            var partName =
                Path.GetFileNameWithoutExtension(OwnerCommand.CommandManager.PartProgramManager
                    .CurrentSettings.PartProgramName);

            var extension = exportedFileType.ToString().ToLower();
            string fileName;
            switch (exportedFileType) {
                case ExportedFileTypeEnum.Pdf:
                {
                    // Report 2 is tagged ISO13565 and report 1 ISO4287. Every other value takes
                    // the ISO4287WithRmr tag.
                    if (PdfReport == 2) {
                        fileName = string.Format("{0}_{1}_ISO13565_Report_{2:yyyy-MM-dd-HH-mm-ss}.{3}",
                            partName, ID, DateTime.Now, extension);
                    } else if (PdfReport == 1) {
                        fileName = string.Format("{0}_{1}_ISO4287_Report_{2:yyyy-MM-dd-HH-mm-ss}.{3}",
                            partName, ID, DateTime.Now, extension);
                    } else {
                        fileName =
                            string.Format(
                                "{0}_{1}_ISO4287WithRmr_Report_{2:yyyy-MM-dd-HH-mm-ss}.{3}",
                                partName, ID, DateTime.Now, extension);
                    }
                }

                    break;
                case ExportedFileTypeEnum.Profile:
                case ExportedFileTypeEnum.Txt:
                {
                    fileName = string.Format("{0}_{1}_Profiles_{2:yyyy-MM-dd-HH-mm-ss}.{3}", partName,
                        ID, DateTime.Now, extension);
                }
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(exportedFileType), exportedFileType,
                        null);
            }

            return Path.Combine(destinationFolder, fileName);
        }

        /// <summary>
        /// Writes the profile file only when a format is chosen. Format 1 maps to a .txt name and
        /// any other non-zero value to a .profile name. The option set matching the exporter's
        /// format supplies the required-profile flags, and only TXT carries the result flag.
        /// </summary>
        public void exportProfileFile() {
            if (ProfileExportFormat == 0) {
                return;
            }

            var fileType =
                (ProfileExportFormat == 1
                    ? ExportedFileTypeEnum.Txt
                    : ExportedFileTypeEnum.Profile);
            var fileName = getExportFileName(fileType);

            // The format index is cast directly to the exporter's enum, and the branches below
            // compare against that enum.
            var exporter = new RoughnessProfileReporter() {
                ExportFormat = (ExportProfileFormatEnum)ProfileExportFormat,
                ResultProfiles = getProfileResults(),
                MeasuredValues = rawProfile,
                PointDistance = Parameters.PointDistance,
                IsInMetric = !OwnerCommand.isPartProgramInUnitInch(),
                Lt = Parameters.Lt,
                CommandId = ID,
                ReferenceId = ReferenceName,
            };
            if (exporter.ExportFormat == ExportProfileFormatEnum.TXT) {
                exporter.IsDProfileRequired = ExportTxtFormatOptions.IsDProfileRequired;
                exporter.IsPProfileRequired = ExportTxtFormatOptions.IsPProfileRequired;
                exporter.IsWProfile13565Required = ExportTxtFormatOptions.IsWProfile13565Required;
                exporter.IsRProfile13565Required = ExportTxtFormatOptions.IsRProfile13565Required;
                exporter.IsWProfile4287Required = ExportTxtFormatOptions.IsWProfile4287Required;
                exporter.IsRProfile4287Required = ExportTxtFormatOptions.IsRProfile4287Required;
                exporter.IsResultRequired = ExportTxtFormatOptions.IsResultRequired;
            } else if (exporter.ExportFormat == ExportProfileFormatEnum.PROFILE) {
                exporter.IsDProfileRequired = ExportPRFormatOptions.IsDProfileRequired;
                exporter.IsPProfileRequired = ExportPRFormatOptions.IsPProfileRequired;
                exporter.IsWProfile13565Required = ExportPRFormatOptions.IsWProfile13565Required;
                exporter.IsRProfile13565Required = ExportPRFormatOptions.IsRProfile13565Required;
                exporter.IsWProfile4287Required = ExportPRFormatOptions.IsWProfile4287Required;
                exporter.IsRProfile4287Required = ExportPRFormatOptions.IsRProfile4287Required;
            }

            exporter.writeToFile(fileName);
        }

        /// <summary>
        /// Report 2 uses ISO 13565 titles and the Rk/Wk lines. Reports 1 and 3 use ISO 4287 and the
        /// R/W lines. Report 3 also shows the Rmr chart. The charts come from the full lines in
        /// ProfileLines, not from the displayed subset.
        /// </summary>
        public void exportPdfFile() {
            var reporter = new RoughnessPdfReporter() {
                PartName = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.PartName,

                SerialNumber = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings
                    .SerialNumber,
                RevisionNumber = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings
                    .RevisionNumber,

                StatsCount = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.StatsCount,
                Unit = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.Units ==
                       MEASUREMENT_UNITS.METRIC
                    ? Resources.UnitHeaderUnitMm
                    : Resources.UnitHeaderUnitInch,
                CommandId = ID,
                FeatureId = ReferenceName,
                DisplayPrecision = DisplayPrecision,
                Parameters = Parameters,
                PProfileChartData = ProfileLines[ProfileLineKeys.P],
                RmrChartData = ProfileLines[ProfileLineKeys.RmrLine],
                RmrGridLinesChartData = AccessaryLines[ProfileLineKeys.RmrGridLines],
                NeedsReportedDimensions = NeedsReportedDimensions.ToList(),
                RmrSlaveAxisRange = RmrSlaveAxisRange,
                StandardName = PdfReport == 2 ? "ISO 13565" : "ISO 4287",
                PdfReportChartPrimaryProfile = PdfReport == 2
                    ? Resources.PdfReportChartPrimaryProfile13565
                    : Resources.PdfReportChartPrimaryProfile4287,
                PdfReportChartRoughnessProfile = PdfReport == 2
                    ? Resources.PdfReportChartRoughnessProfile13565
                    : PdfReport == 1
                        ? Resources.PdfReportChartRoughnessProfile4287
                        : Resources.PdfReportChartRoughnessProfile4287WithRmr,
                MeasuredValues = rawProfile,
                RmrNeedDisplay = PdfReport == 3,
            };

            if (PdfReport == 1 || PdfReport == 3) {
                reporter.WProfileChartData = ProfileLines[ProfileLineKeys.W];
                reporter.RProfileChartData = ProfileLines[ProfileLineKeys.R];
            } else {
                reporter.WkProfileChartData = ProfileLines[ProfileLineKeys.Wk];
                reporter.RkProfileChartData = ProfileLines[ProfileLineKeys.Rk];
            }

            var helper = new ChartDataHelper(Parameters);
            // The section lines are created for the ISO 4287 lines when true, and for the ISO
            // 13565 lines otherwise, matching the lines assigned just above.
            OwnerCommand.createSectionLinesForPdfReporter(ref reporter, helper, PdfReport == 1 || PdfReport == 3);
            var fileName = getExportFileName(ExportedFileTypeEnum.Pdf);

            reporter.createReport(fileName);
        }

        /// <summary>
        /// Renders the profile chart off screen to the command's bitmap path. It creates a fresh
        /// output view, sizes it without showing it, and reloads settings and scan. Chart data is
        /// rebuilt only when asked. It plots into that view, saves a temporary image and converts
        /// it to 24-bit BMP.
        /// </summary>
        public void outputPlotToBmp(bool needUpdateData = true) {
            // The new view hides the check boxes and shows the text boxes, which changes what the
            // saved image shows.
            outPutWindow = new MainView(this) {
                CheckBoxGroup = {Visibility = Visibility.Collapsed},
                TextBoxGroup = {Visibility = Visibility.Visible},
                ProfilesChart = {Margin = new Thickness(0.0, 0.0, 20.0, 16.0)},
            };

            var whiteBrush = new SolidColorBrush(Colors.White);
            outPutWindow.ProfilesChart.Background = whiteBrush;
            outPutWindow.ProfilesPlotter.Background = whiteBrush;

            clearPlotChart();

            // Measure and Arrange at a fixed 720 by 550 give the never-shown view a layout, which
            // the chart needs before it can be saved.
            var size = new Size(720, 550);
            outPutWindow.ResultPage.Measure(size);
            outPutWindow.ResultPage.Arrange(
                new Rect(PointExtension.ZeroPoint, size));

            // readFromCommand holds setterCount, so its visibility changes draw nothing. The
            // single draw into the output view happens below.
            readFromCommand();
            UpdateStatusForPluses();
            updateFromScan();

            if (needUpdateData) {
                clearProfilesChartData();
                updateProfilesChartData();
            }

            updateProfilesChart(true);

            outPutWindow.UpdateLayout();
            outPutWindow.ProfilesPlotter.IsAutoFitEnabled = true;

            var fileName = OwnerCommand.getBmpLocation();
            // The last four characters, the extension, are replaced, so plot.bmp gives plottmp.bmp
            // as the temporary file.
            var tempFileName = fileName.Substring(0, fileName.Length - 4);
            tempFileName += "tmp.bmp";

            // Saved at twice the layout scale.
            outPutWindow.ProfilesChart.SaveToImage(tempFileName, 2.0);

            // The temporary file's handles are released by the using blocks inside the conversion,
            // so it can be deleted next.
            convertToBitmap24(tempFileName, fileName);

            File.Delete(tempFileName);
        }

        /// <summary>
        /// Each plus flag is true when its lead line is shown together with at least one of the
        /// lines listed after it. For example, R and W on gives RW true and WP false. With D shown
        /// all flags are false.
        /// </summary>
        private void UpdateStatusForPluses() {
            if (DProfileNeedDisplay) {
                RWPlusNeedDisplay = false;
                WPPlusNeedDisplay = false;
                PRkPlusNeedDisplay = false;
                RkWkPlusNeedDisplay = false;
            } else {
                RWPlusNeedDisplay = RProfileNeedDisplay &&
                                    (WProfileNeedDisplay || PProfileNeedDisplay || RkProfileNeedDisplay ||
                                     WkProfileNeedDisplay);
                WPPlusNeedDisplay = WProfileNeedDisplay &&
                                    (PProfileNeedDisplay || RkProfileNeedDisplay || WkProfileNeedDisplay);
                PRkPlusNeedDisplay = PProfileNeedDisplay &&
                                     (RkProfileNeedDisplay ||
                                      WkProfileNeedDisplay);
                RkWkPlusNeedDisplay = RkProfileNeedDisplay && WkProfileNeedDisplay;
            }
        }

        /// <summary>
        /// Redraws the saved image into a new 24-bit RGB bitmap of the same size and writes it as
        /// BMP. Both bitmaps are disposed on exit, which releases the source file.
        /// </summary>
        private void convertToBitmap24(string srcFile, string destFile) {
            using (var oldBmp = new System.Drawing.Bitmap(srcFile)) {
                using (var newBmp = new System.Drawing.Bitmap(oldBmp.Width, oldBmp.Height,
                    System.Drawing.Imaging.PixelFormat.Format24bppRgb)) {
                    var fromImage = System.Drawing.Graphics.FromImage(newBmp);
                    fromImage.DrawImage(oldBmp, new System.Drawing.Rectangle(0, 0, newBmp.Width, newBmp.Height));
                    newBmp.Save(destFile, System.Drawing.Imaging.ImageFormat.Bmp);
                }
            }
        }
    }
}
