/*
 * Adds a blade-section scan command to a part program: it keeps a list of blade section nominals,
 * scans the selected sections with an analog contact probe while turning a single rotary table,
 * and splits each scanned line into convex and concave child lines. DoBeforeExecute builds the
 * list of sections to measure. DoExecute checks the hardware and then drives the moves and scans.
 * DoAfterExecute can drop points by quality tag and rebuilds the child lines. Test runs set a flag
 * so every stage takes its test branch instead, which uses TestSectionData and unsaved line names.
 * CurrentSectionData is shared state: the midpoint, move-point and line-vector helpers all read
 * it, so it must be set before any of them is called.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using CytaVik.CustomCommands.Blade;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Sensors;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Command object that carries both the persisted section data and the runtime scan state.
    /// Child measured lines are stored in its own data dictionary and looked up by section name,
    /// with "(CV)" and "(CC)" appended for the split halves.
    /// </summary>
    public class BladeScanRT : Toolkit.Command.Command, IBladeScan, IToolkitCommand, IDataDictionary,
        IObjectDescription, ICloneable, IDataListener, IExecute, IWPFDialog, ICommandTemplate, IViewerCommand,
        IPCDMISPartProgramCompatibility, ICommandDialogUsesCannoli, IPCDMISSchemaSupported, IProbeTypeSupport,
        IDraw, ICheckProbe, IUpdateAlignments, IUseAsGlobalFeature, IDimInfoNotSupported, INotCompress
    {
        public enum RotationDirections
        {
            Clockwise,
            Counterclockwise,
            Shortest
        }

        /// <summary>
        /// Holds the CV and CC child lines exposed through GetInternalCommands. It stays null until
        /// first requested or rebuilt, and it is cleared and refilled by createInternalCommands.
        /// </summary>
        private List<IToolkitCommand> commandsContainer;

        /// <summary>
        /// Caches for the CADToPartTransform and MachineToPartTransform properties. The get*
        /// methods below skip these caches and read the alignment again on each call.
        /// </summary>
        private ITransform cad2PartTransform;
        private ITransform machine2PartTransform;
        /// <summary>
        /// One slot per section scanned in the current run, filled in scan order. A slot stays null
        /// when its line could not be created.
        /// </summary>
        private IMeasuredLine[] measuredLines;

        /// <summary>
        /// Set only while testSections runs an execution. It switches data sources, line names and
        /// the skip rules in the execute hooks.
        /// </summary>
        private bool isTestingSectionExecution;
        /// <summary>
        /// Indices into SectionData for a normal run. It is built in DoBeforeExecute and set to
        /// null again in DoAfterExecute, so DoExecute depends on DoBeforeExecute having run first.
        /// </summary>
        private List<int> measuredSectionsIndicesList;

        /// <summary>
        /// Passed to the scan manager for each section. scanBladeSections resets it to false and no
        /// shown code sets it to true.
        /// </summary>
        private bool isReverseScan;

        /// <summary>
        /// Keys under which the values are stored in the command's data dictionary. The typed
        /// properties below read and write through these keys.
        /// </summary>
        public const string SectionDataKey = "SectionData";
        public const string ClearanceMoveKey = "ClearanceMove";
        public const string ClearanceMoveHeightKey = "ClearanceMoveHeight";
        public const string ClearanceDistanceKey = "ClearanceDistance";
        public const string NumberOfSectionsKey = "NumberOfSections";

        public static Guid StaticCreationGuid { get; } = new Guid("76db55e4-dd8a-4216-ae9a-5ae1e2961445");

        /// <summary>
        /// Selected sections copied in by testSections for a test run. The list is cleared again as
        /// soon as that run returns.
        /// </summary>
        public List<BladeSectionData> TestSectionData { get; } = new List<BladeSectionData>();

        /// <summary>
        /// Data paths are set only when the part program has current settings, so they stay null
        /// otherwise. The WPF dialog is built once here and holds a view model that points back to
        /// this command.
        /// </summary>
        public BladeScanRT(Guid instanceGuid, ICommandManager manager, string id)
          : base(StaticCreationGuid, instanceGuid, manager, id)
        {
            if (manager.PartProgramManager.CurrentSettings != null)
            {
                ProductVisibleDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemVisibleDataPath,
                    ModuleName);
                ProductHiddenDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemHiddenDataPath,
                    ModuleName);
            }

            Dialog = new global::BladeScanRT.Views.MainView.MainView(new global::BladeScanRT.Views.MainView.MainViewModel(this));
        }

        public override void DoBeforeSerialization()
        {
            // Makes sure the CV and CC child lines exist before saving, even if nothing has asked
            // for them yet.
            if (commandsContainer == null)
            {
                createInternalCommands();
            }
            base.DoBeforeSerialization();
        }

        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();
            // A stored description that is present but empty is replaced by the localized text. A
            // missing or non-string value is left alone.
            string typeDescription = Get("TypeDescription") as string;
            if (typeDescription != null && typeDescription.Length == 0)
            {
                Set("TypeDescription", global::BladeScanRT.Properties.Resources.BladeScanRTDescription);
            }
        }

        /// <summary>
        /// Rebuilds the split child lines from the saved section data when a part program is
        /// opened.
        /// </summary>
        public void DoAfterPartProgramOpened()
        {
            createInternalCommands();
        }

        /// <summary>
        /// Registers the dictionary entries with their defaults. SectionData starts empty,
        /// ClearanceDistance starts at 20.0 and ClearanceMoveHeight at 10.0, in the part program's
        /// units.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();
            Set("TypeDescription", "BladeScanRT");
            Add(
                new SerializableList<BladeSectionData>(),
                ToolkitFactory.GetInstance().CreateIMetaData(SectionDataKey, false, true, false, COORDS.WORK,
                    COORDTYPE.LOCATION, false, false));
            // NumberOfSections is an alias whose value is computed on each read by
            // getNumberOfSectionsDelegate, so it always reflects the current selection.
            Add(
                new DictionaryAliasDelegate(
                    getNumberOfSectionsDelegate),
                ToolkitFactory.GetInstance().CreateIMetaData(NumberOfSectionsKey));
            Add(
                20.0,
                ToolkitFactory.GetInstance().CreateIMetaData(ClearanceDistanceKey));
            initializeClearanceMoveToggle();
            Add(
                10.0,
                ToolkitFactory.GetInstance().CreateIMetaData(ClearanceMoveHeightKey));
        }

        private void initializeClearanceMoveToggle()
        {
            // The order of the choices defines the indices that execute tests: 0 off, 1 both, 2
            // before only, 3 after only. The second argument makes index 1 (both) the default.
            Toggle toggle = new Toggle(
                new List<string>
                {
                    global::BladeScanRT.Properties.Resources.ClearanceMoveOff,
                    global::BladeScanRT.Properties.Resources.ClearanceMoveBoth,
                    global::BladeScanRT.Properties.Resources.ClearanceMoveBefore,
                    global::BladeScanRT.Properties.Resources.ClearanceMoveAfter
                },
                1);
            Add(
                toggle,
                ToolkitFactory.GetInstance().CreateIMetaData(ClearanceMoveKey));
        }

        public override uint HelpContext => 92004;

        public static string TypeDescriptionStr => global::BladeScanRT.Properties.Resources.BladeScanRTDescription;

        public static string ModuleName => "BladeScanRT";

        public static string MenuName => global::BladeScanRT.Properties.Resources.BladeScanRTMenuName;

        public static string IdPrefix => "BSRT";

        static public string MajorWord => "BladeScanRT";

        public string ProductVisibleDataPath { get; set; }

        public string ProductHiddenDataPath { get; set; }

        public IAlignment CurrentAlignment { get; set; }

        /// <summary>
        /// Both fall back to 0 when no current settings are loaded.
        /// </summary>
        public double PrehitDistance => CommandManager.PartProgramManager.CurrentSettings?.PrehitDistance ?? 0;

        public double RetractDistance => CommandManager.PartProgramManager.CurrentSettings?.RetractDistance ?? 0;

        public MEASUREMENT_UNITS Unit => CommandManager.PartProgramManager.CurrentSettings.Units;

        /// <summary>
        /// Half the diameter of the active tip when it is a contact tip, otherwise 0. For example,
        /// a tip of diameter 2 gives a radius of 1, which is added to the clearance offsets below.
        /// </summary>
        public double ProbeRadius
        {
            get
            {
                ISensorTip st = this.CommandManager.PartProgramManager.GetSensor(this).ActiveTip;
                if (st is IContactTip tip)
                {
                    return tip.Diameter / 2;
                }
                return 0;
            }
        }

        public bool ProbeCompensation => this.CommandManager.PartProgramManager.CurrentSettings.ProbeCompensation;

        public List<ISensorTip> Tips =>
           (List<ISensorTip>)this.CommandManager.PartProgramManager.GetSensor(this).Tips;

        /// <summary>
        /// Reads and writes the alias entry registered in InitializeData under NumberOfSectionsKey.
        /// </summary>
        public int NumberOfSections
        {
            get => (int)this.Get(NumberOfSectionsKey);
            set => this.Set(NumberOfSectionsKey, value);
        }

        public double ClearanceDistance
        {
            get => (double)this.Get(ClearanceDistanceKey);
            set => this.Set(ClearanceDistanceKey, value);
        }

        public Toggle ClearanceMove
        {
            get => this.Get(ClearanceMoveKey) as Toggle;
            set => this.Set(ClearanceMoveKey, value);
        }

        public double ClearanceMoveHeight
        {
            get => (double)this.Get(ClearanceMoveHeightKey);
            set => this.Set(ClearanceMoveHeightKey, value);
        }

        public BladeSectionData CurrentSectionData { get; set; }

        /// <summary>
        /// Uses the convex target point that BladeSectionDataManager chooses as lying at mid
        /// distance along the current section. The point is in CAD coordinates, and the callers
        /// transform it to part coordinates themselves.
        /// </summary>
        public Point3 CurrentMidPoint
        {
            get
            {
                List<TargetPoint> targetPoints = this.getCVPoints(this.CurrentSectionData);
                int iMid = getPointIndexInMidDistance(targetPoints);
                Point3 midPoint = new Point3(targetPoints[iMid].X, targetPoints[iMid].Y, targetPoints[iMid].Z);
                return midPoint;
            }
        }

        public TargetPoint CurrentMidTargetPoint
        {
            get
            {
                List<TargetPoint> targetPoints = this.getCVPoints(this.CurrentSectionData);
                int iMid = getPointIndexInMidDistance(targetPoints);
                return targetPoints[iMid];
            }
        }

        /// <summary>
        /// Offsets the CAD midpoint along the convex-side surface vector. The offset length is
        /// ClearanceDistance plus ProbeRadius minus the distance from the midpoint to the
        /// nose-to-tail line. For example, a clearance of 20, a radius of 1 and a midpoint 3 away
        /// from that line give an offset of 18.
        /// </summary>
        public Point3 CurrentMidMovePoint
        {
            get
            {
                IPCDMISMathToolsManager math = this.CommandManager.PartProgramManager.MathToolsManager as IPCDMISMathToolsManager;

                Point3 surfaceVector = this.calcSurfaceVector(this.CurrentSectionData, 0);
                // Flank 2 with no reverse gives the tail-minus-nose direction, so the line passes
                // through the nose point and runs along the chord.
                Point3 currentLineVector = this.getCurrentLineVector(2, false);
                double distToLine =
                    math.DistPnt2Line(this.CurrentMidPoint, this.CurrentSectionData.NosePoint.Point, currentLineVector);

                return this.CurrentMidPoint +
                       surfaceVector * (this.ClearanceDistance + this.ProbeRadius - distToLine);
            }
        }

        public bool SendDebugMessage { get; set; }

        /// <summary>
        /// A defined scan path is used only for one of the seven listed controller types. With any
        /// other controller, scan falls back to an undefined scan.
        /// </summary>
        private bool DefinedScanSupported
        {
            get
            {
                bool supported = false;
                ControllerTypeEnum type =
                    BladeScanUtilities.CurrentControllerType(this.CommandManager.PartProgramManager.CurrentSettings);
                if (type == ControllerTypeEnum.LEGACY_REVO ||
                    type == ControllerTypeEnum.LEGACY_TRIPLE_HEAD_REVO ||
                    type == ControllerTypeEnum.LEGACY_TH_REVO_SOFTFIX ||
                    type == ControllerTypeEnum.LEGACY_LSP_TH_REVO_SOFTFIX ||
                    type == ControllerTypeEnum.REVO ||
                    type == ControllerTypeEnum.REVO_SOFT_FIX ||
                    type == ControllerTypeEnum.TH_REVO_SOFT_FIX)
                {
                    supported = true;
                }

                return supported;
            }
        }

        private double RotaryTableAngleW => this.CommandManager.PartProgramManager.CurrentSettings.RotaryTableAngleW;

        private Point3 RotaryTableAxisInPart => this.CommandManager.PartProgramManager.CurrentSettings.RotaryTableAxis;

        private bool RotaryTableClockwise => this.CommandManager.PartProgramManager.CurrentSettings.RotaryTableClockwise;

        public string BladeScanRTSettingsFileName => this.TypeDescription + ".Settings.xml";

        public string BladeDirectory => Path.Combine(
            this.CommandManager.PartProgramManager.CurrentSettings.SystemVisibleDataPath, "BLADE");

        /// <summary>
        /// Each read creates the BLADE folder if it is missing, writes a default settings file if
        /// there is none, then loads that file. Every access therefore touches the disk and returns
        /// a new object.
        /// </summary>
        public global::BladeScanRT.Models.GlobalSettings GlobalSettings
        {
            get
            {
                if (!Directory.Exists(this.BladeDirectory))
                    Directory.CreateDirectory(this.BladeDirectory);

                global::BladeScanRT.Models.GlobalSettings cfg = new global::BladeScanRT.Models.GlobalSettings();

                string filename = Path.Combine(this.BladeDirectory, this.BladeScanRTSettingsFileName);
                if (!File.Exists(filename))
                    cfg.serialize(filename);

                cfg.deserialize(filename);

                return cfg;
            }
        }

        /// <summary>
        /// Counts only the selected sections and returns the count as text, which is the value the
        /// NumberOfSections alias shows.
        /// </summary>
        private string getNumberOfSectionsDelegate()
        {
            int selectedCount = 0;
            var count = this.SectionData.Count;
            for (int i = 0; i < count; ++i)
            {
                if (this.SectionData[i].Selected)
                {
                    ++selectedCount;
                }
            }

            return selectedCount.ToString();
        }

        public SerializableList<BladeSectionData> SectionData
        {
            get { return (SerializableList<BladeSectionData>)this.Get(SectionDataKey); }
            set
            {
                // Assigning a new list also updates NumberOfSections from the new list's count.
                this.Set(SectionDataKey, value);
                this.NumberOfSections = this.SectionData.Count;
            }
        }

        /// <summary>
        /// Both are read-only and fixed, so DefinedPath is always true and the flank is always TIP
        /// for this command.
        /// </summary>
        public bool DefinedPath { get; } = true;

        public BladeFlankEnum Flank { get; } = BladeFlankEnum.TIP;

        /// <summary>
        /// A test run leaves debug messages and the index list as they are. A normal run turns on
        /// debug messages and builds measuredSectionsIndicesList, which DoExecute and
        /// DoAfterExecute both read.
        /// </summary>
        public void DoBeforeExecute()
        {
            if (this.isTestExecution())
            {
                return;
            }

            this.SendDebugMessage = true;
            this.sendDebugMessage("BladeScanRT - DoBeforeExecute.");
            this.createMeasuredSectionsIndicesList();
        }

        /// <summary>
        /// With no execution manager the method reports support. One controller type is accepted
        /// outright, and for any other the machine itself is asked.
        /// </summary>
        public bool supportsScan4Axis(IExecutionManager mgr)
        {
            if (mgr == null)
            {
                return true;
            }

            if (BladeScanUtilities.CurrentControllerType(this.CommandManager.PartProgramManager.CurrentSettings) ==
                ControllerTypeEnum.TH_REVO_SOFT_FIX)
            {
                return true;
            }

            return mgr.MachineSupportsScan4Axis();
        }

        /// <summary>
        /// Two flag bits of HasRotaryTable are checked. If bit 0x40 is set, or bit 1 is clear, an
        /// exception is thrown with the matching resource message.
        /// </summary>
        private void verifyRotaryTable()
        {
            if ((this.CommandManager.PartProgramManager.CurrentSettings.HasRotaryTable & 0x40) != 0)
                throw new Exception(global::BladeScanRT.Properties.Resources.RotaryTableNotEnabled);
            if ((this.CommandManager.PartProgramManager.CurrentSettings.HasRotaryTable & 1) == 0)
                throw new Exception(global::BladeScanRT.Properties.Resources.SingleRotaryTableSupported);
        }

        /// <summary>
        /// The controller check runs first, so a controller that cannot scan with four axes is
        /// reported before any rotary table problem.
        /// </summary>
        private void verifyHardware(IExecutionManager executionManager)
        {
            if (!this.supportsScan4Axis(executionManager))
                throw new Exception(global::BladeScanRT.Properties.Resources.ControllerNotSupport);

            this.verifyRotaryTable();
        }

        public void DoExecute(IExecutionManager executionManager)
        {
            if (this.SendDebugMessage)
                this.sendDebugMessage("BladeScanRT - EXECUTE.");

            // In a normal run with no selected sections the method returns without a message. Test
            // runs skip this check because they use TestSectionData.
            if (!this.isTestExecution())
            {
                if (this.isMeasuredSectionsIndicesListEmpty())
                    return;
            }

            // A hardware failure is shown to the user and ends the run before anything moves.
            try
            {
                this.verifyHardware(executionManager);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, global::BladeScanRT.Properties.Resources.BladeScanRTDescription, MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                return;
            }

            this.execute(executionManager);
        }

        /// <summary>
        /// Saves the probe compensation and absolute-speed settings, changes them for the scan, and
        /// writes the saved values back after the last move.
        /// </summary>
        private void execute(IExecutionManager executionManager)
        {
            CurrentSettings currentSettings = executionManager.PartProgramManager.CurrentSettings;
            bool probeComp = currentSettings.ProbeCompensation;
            bool currentSettingsProbeCompensation = probeComp;
            //  switch off probe compensation during scan execution
            executionManager.ProbeCompensation = 0;

            bool usesAbsoluteSpeeds = currentSettings.UsesAbsoluteSpeeds;
            bool currentSettingsUseAbsoluteSpeed = usesAbsoluteSpeeds;
            //  switch on absolute speed mode: for correct setting of scan speeds
            currentSettings.UsesAbsoluteSpeeds = true;

            // Adjusts section sides and picks the first section to measure before any move,
            // because the clearance point and the table angle both depend on CurrentSectionData.
            this.calculateAndAdjustSectionSideForMeasurement();
            this.updateCurrentSectionDataForClearanceMovementAndRotaryTable();

            // Clearance choice 1 (both) or 2 (before) lifts to clearance height first. The table
            // is then turned while the probe is raised, and the probe then moves over the first
            // section.
            if (this.ClearanceMove.SelectedIndex == 1 || this.ClearanceMove.SelectedIndex == 2)
            {
                this.moveToClearanceHeight(executionManager);
            }

            this.autoAdjustRotaryTableAngle(executionManager);

            if (this.ClearanceMove.SelectedIndex == 1 || this.ClearanceMove.SelectedIndex == 2)
            {
                this.moveToClearanceMovePoint(executionManager);
            }

            //  scan execution
            this.scanBladeSections(executionManager);

            // Clearance choice 1 (both) or 3 (after) returns to the clearance point of the last
            // section scanned, because scanBladeSections leaves CurrentSectionData on that
            // section.
            if (this.ClearanceMove.SelectedIndex == 1 || this.ClearanceMove.SelectedIndex == 3)
            {
                this.moveToClearanceMovePoint(executionManager);
            }

            //  set probe compensation mode in the initial state
            executionManager.ProbeCompensation = currentSettingsProbeCompensation ? 1 : 0;
            //  set absolute speed mode in the initial state
            currentSettings.UsesAbsoluteSpeeds = currentSettingsUseAbsoluteSpeed;
        }

        /// <summary>
        /// For each selected section, removes points from its main measured line whose quality tag
        /// is at or above the threshold. The CV and CC lines are not touched here.
        /// </summary>
        private void filterPointsByQuality(byte quality)
        {
            if (this.SectionData == null)
            {
                return;
            }

            foreach (var sd in this.SectionData)
            {
                if (sd.Selected)
                {
                    // getSection creates and attaches an empty line if none exists under that
                    // name.
                    var line = (this.getSection(sd.SectionName, this.CommandManager) as IMeasuredLine);
                    var pts = line.DataPoints;
                    var cnt = pts.Count;
                    var removedCount = 0;
                    this.sendDebugMessage(sd.SectionName);
                    for (var i = 0; i < cnt; i++)
                    {
                        var p = pts[i];
                        this.sendDebugMessage(string.Format("BladeScanRT - Filter: point {0} {1} {2} quality: {3}",
                            p.MeasCentroid.X, p.MeasCentroid.Y, p.MeasCentroid.Z, p.Quality));
                        if (p.Quality >= quality)
                        {
                            this.sendDebugMessage("BladeScanRT - Filter: point removed ");
                            // Removing an item shifts the later items down, so cnt and i both step
                            // back by one and the loop checks the item that moved into slot i. For
                            // example, removing index 2 of 5 leaves 4 items, and the loop checks
                            // the new item at index 2 next.
                            pts.Remove(p);
                            --cnt;
                            --i;
                            ++removedCount;
                        }
                    }

                    this.sendDebugMessage(
                        string.Format("BladeScanRT - Filter: {0} point(s) removed by Quality Tag {1}", removedCount, quality));
                    
                }
            }

        }

        public void DoAfterExecute()
        {
            if (this.SendDebugMessage)
                this.sendDebugMessage("BladeScanRT - DoAfterExecute.");

            // In both cases the index list is set to null, so the next execution has to go through
            // DoBeforeExecute again.
            if (this.isTestExecution() || this.isMeasuredSectionsIndicesListEmpty())
            {
                this.measuredSectionsIndicesList = null;
                return;
            }

            // The global setting decides whether points are filtered. Filtering runs before the
            // rebuild so the CV and CC lines are split from the points that remain.
            var GenProgr = this.GlobalSettings.FilterScanPointsInAir;
            if (this.SendDebugMessage)
                this.CommandManager.PartProgramManager.CurrentSettings.DebugMessage =
                    GenProgr
                        ? "BladeScanRT - Quality Filter is ON."
                        : "BladeScanRT - Quality Filter is OFF.";

            if (GenProgr)
            {
                this.filterPointsByQuality(9);
            }

            // Rebuilds the CV and CC child lines from the new measured points.
            this.createInternalCommands();

            this.measuredSectionsIndicesList = null;
        }

        public WPFToolkitForm Dialog { get; }

        public string Template => "BladeScanRT.xml";

        public int SupportedProbeTypes =>
           PCDMISProbeTypes.PT_CONTACT_ANALOGUE;

        /// <summary>
        /// Built on first read from the current alignment's CAD-to-part data and then cached until
        /// the setter replaces it. With no alignment, the cached value is a default-constructed
        /// transform.
        /// </summary>
        public ITransform CADToPartTransform
        {
            get
            {
                if (this.cad2PartTransform == null)
                {
                    ITransform part2CADTransform = new CytaVik.Toolkit.MathTools.Transform();

                    IAlignment currentAlignment =
                        this.CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (currentAlignment != null)
                        part2CADTransform = new CytaVik.Toolkit.MathTools.Transform(
                            currentAlignment.CADToPart.Data);

                    this.cad2PartTransform = part2CADTransform;
                }

                return this.cad2PartTransform;
            }
            set { this.cad2PartTransform = value; }
        }

        /// <summary>
        /// Same caching as CADToPartTransform, but built from the alignment's machine-to-part data.
        /// </summary>
        public ITransform MachineToPartTransform
        {
            get
            {
                if (this.machine2PartTransform == null)
                {
                    ITransform part2CADTransform = new CytaVik.Toolkit.MathTools.Transform();

                    IAlignment currentAlignment =
                        this.CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (currentAlignment != null)
                        part2CADTransform = new CytaVik.Toolkit.MathTools.Transform(
                            currentAlignment.MachineToPart.Data);

                    this.machine2PartTransform = part2CADTransform;
                }

                return this.machine2PartTransform;
            }
            set { this.machine2PartTransform = value; }
        }

        /// <summary>
        /// Accepts any schema number from 7006 upward.
        /// </summary>
        public bool IsSchemaSupported(long schema)
        {
            return 7006L <= schema;
        }

        public void Draw()
        {
        }

        public bool isSupported()
        {
            return ((IProbeType)this.CommandManager.PartProgramManager.ExecutionManager).IsAnalogProbe();
        }

        /// <summary>
        /// Builds the child line list only on the first call. Later calls return the same list
        /// until createInternalCommands clears and refills it.
        /// </summary>
        public override List<IToolkitCommand> GetInternalCommands(bool UIContext = false)
        {
            if (this.commandsContainer == null)
            {
                this.commandsContainer = new List<IToolkitCommand>();

                this.createInternalFeatures();
            }

            return this.commandsContainer;
        }

        /// <summary>
        /// A valid alignment at the current command is used directly. Otherwise getAlignment is
        /// passed as the callback for the search before the current command.
        /// </summary>
        public void getAlignmentsFromPartProgram()
        {
            var current = this.CommandManager.PartProgramManager.CurrentCommand as IAlignment;
            if (current != null && current.IsValid)
            {
                this.CurrentAlignment = current;
                return;
            }

            this.CommandManager.PartProgramManager.FindCommandBefore(this.getAlignment,
                this.CommandManager.PartProgramManager.CurrentCommand);
        }

        /// <summary>
        /// Returns false for a null command and after storing a valid alignment. It returns true
        /// for commands with an empty ID and for commands that are not valid alignments.
        /// </summary>
        private bool getAlignment(IToolkitCommand cmd)
        {
            if (cmd == null)
            {
                return false;
            }

            if (cmd.ID == string.Empty)
            {
                return true;
            }

            var alignment = cmd as IAlignment;
            if (alignment != null && alignment.IsValid)
            {
                this.CurrentAlignment = alignment;
                return false;
            }

            return true;
        }

        public void unselectAllCadElements()
        {
            this.CommandManager.PartProgramManager.CADManager.CADElemsUnSelectAll(fAllParts: true);
        }

        public bool isPartProgramInUnitInch()
        {
            var isInch = false;
            if (this.CommandManager?.PartProgramManager?.CurrentSettings != null)
            {
                isInch = this.CommandManager.PartProgramManager.CurrentSettings.Units ==
                         MEASUREMENT_UNITS.UNIT_INCH;
            }

            return isInch;
        }

        /// <summary>
        /// isEdit becomes true only if FindCommandBefore calls the callback at least once for a
        /// command before this one.
        /// </summary>
        public bool isInEditMode()
        {
            bool isEdit = false;
            this.CommandManager.PartProgramManager.FindCommandBefore((cmd) =>
            {
                isEdit = true;
                return false;
            }, this);

            return isEdit;
        }

        /// <summary>
        /// The message is dropped when no current settings exist. Otherwise it is written to the
        /// settings' DebugMessage.
        /// </summary>
        public void sendDebugMessage(string message)
        {
            if (this.CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }

            this.CommandManager.PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        public void updatePcdmisStatusBarMessage(string message)
        {
            if (this.CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }

            this.CommandManager.PartProgramManager.CurrentSettings.StatusMessage = message;
        }

        private void updatePcdmisStatusBarHitsMessage(uint hits)
        {
            if (this.CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }

            this.CommandManager.PartProgramManager.CurrentSettings.StatusHitsMessage = hits;
        }

        private bool isTestExecution()
        {
            return this.isTestingSectionExecution;
        }

        private bool isMeasuredSectionsIndicesListEmpty()
        {
            return this.measuredSectionsIndicesList.Count == 0;
        }

        private void moveTo(IExecutionManager executionManager, Point3 point)
        {
            ((IMoveMachine)executionManager).MoveMachine(point, executionManager.MoveSpeed);
            executionManager.WaitForAllObjectsToExecute();
        }

        /// <summary>
        /// Prefers the execution manager's active sensor and falls back to the sensor the part
        /// program assigns to this command.
        /// </summary>
        public ISensor getActiveSensor(IExecutionManager executionManager)
        {
            return executionManager.ActiveSensor ?? executionManager.PartProgramManager.GetSensor(this);
        }

        /// <summary>
        /// A normal run uses the section name and a saved entry. A test run uses a "Test:" prefix
        /// and an unsaved entry, so test scans never replace the saved measured line.
        /// </summary>
        private IMeasuredLine createMeasuredLine(IExecutionManager executionManager)
        {
            IMeasuredLine measuredLine = null;
            if (!this.isTestExecution())
            {
                measuredLine =
                    this.getMeasuredLine(this.CurrentSectionData.SectionName, true,
                        executionManager.PartProgramManager.CommandManager);
            }
            else
            {
                measuredLine = this.getMeasuredLine("Test:" + this.CurrentSectionData.SectionName, false,
                    executionManager.PartProgramManager.CommandManager);
            }

            return measuredLine;
        }

        /// <summary>
        /// Returns the stored line under name if it supports execution and is a toolkit command.
        /// Otherwise it creates a new ExecutingLine, gives it name as its ID, stores it under name
        /// with the given save flag, and makes this command its parent.
        /// </summary>
        private IMeasuredLine getMeasuredLine(string name, bool serialized, ICommandManager commandManager)
        {
            IMeasuredLine measuredLine = this.Get(name) as IMeasuredLine;
            if (measuredLine == null || !(measuredLine is IExecute) || !(measuredLine is IToolkitCommand) || measuredLine == null)
            {
                measuredLine =
                    commandManager.CreateCommand(ToolkitFactory.GetInstance().CreateIOD("ExecutingLine")) as
                        IMeasuredLine;
                // If creation fails or the result lacks either interface, null is returned and
                // nothing is stored.
                if (measuredLine != null && measuredLine is IExecute && measuredLine is IToolkitCommand && measuredLine != null)
                {
                    ((IToolkitCommand)measuredLine).Set("ID", name);
                    this.Add((object)measuredLine, ToolkitFactory.GetInstance().CreateIMetaData(name, false, serialized, false));
                    ((IToolkitCommand)measuredLine).ParentCommand = (IToolkitCommand)this;
                }
                else
                {
                    measuredLine = null;
                }
            }

            // Sets the ID metadata flag CopyToNew on every line returned.
            if (measuredLine != null)
            {
                ((IToolkitCommand)measuredLine).GetMetaData("ID").CopyToNew = true;
            }

            return measuredLine;
        }

        /// <summary>
        /// Fills the nominal geometry of the line in part coordinates. The start point is the
        /// current CAD midpoint, the direction is the flank-2 forward line vector, and the surface
        /// vector is the convex one.
        /// </summary>
        private void setupMeasuredLine(ref IMeasuredLine line)
        {
            ITransform cadtopartX = this.getCadToPartTransform();
            Point3 startPoint = this.CurrentMidPoint;
            cadtopartX.TransformPointForward(Transform.TransformOptions.Location, startPoint, out startPoint);
            line.TheoStartPoint = startPoint;
            double distance = 0.0;
            // The out distance is the length of the nose-to-tail vector before normalization, and
            // it becomes the line's nominal length.
            Point3 currentLineVector = this.getCurrentLineVector(2, false, out distance);
            cadtopartX.TransformPointForward(Transform.TransformOptions.Orientation, currentLineVector,
                out currentLineVector);

            line.TheoLength = distance;
            line.TheoLineVector = currentLineVector;
            // The variable is reused here for the surface vector. It is transformed with the
            // orientation option, the same way as the line direction above.
            currentLineVector = this.calcSurfaceVector(this.CurrentSectionData, 0);
            cadtopartX.TransformPointForward(Transform.TransformOptions.Orientation, currentLineVector,
                out currentLineVector);
            line.SurfaceVector = currentLineVector;
        }

        /// <summary>
        /// Builds a new transform from the current alignment on each call, so it reflects alignment
        /// changes that the cached CADToPartTransform would not.
        /// </summary>
        public ITransform getCadToPartTransform()
        {
            ITransform part2CADTransform = new CytaVik.Toolkit.MathTools.Transform();
            IAlignment currentAlignment = this.CommandManager?.PartProgramManager?.GetAlignment(null);

            if (currentAlignment != null)
                part2CADTransform = new CytaVik.Toolkit.MathTools.Transform(currentAlignment.CADToPart.Data);

            return part2CADTransform;
        }

        public ITransform getMachineToPartTransform()
        {
            ITransform part2CADTransform = new CytaVik.Toolkit.MathTools.Transform();
            IAlignment currentAlignment = this.CommandManager?.PartProgramManager?.GetAlignment(null);

            if (currentAlignment != null)
                part2CADTransform = new CytaVik.Toolkit.MathTools.Transform(currentAlignment.MachineToPart.Data);

            return part2CADTransform;
        }

        /// <summary>
        /// Skipped during test runs so that test scans do not replace the saved CV and CC lines.
        /// Otherwise the container is emptied or created and then filled again.
        /// </summary>
        public void createInternalCommands()
        {
            if (this.isTestExecution())
            {
                return;
            }

            if (this.commandsContainer == null)
            {
                this.commandsContainer = new List<IToolkitCommand>();
            }
            else
            {
                this.commandsContainer.Clear();
            }

            this.createInternalFeatures();
        }

        /// <summary>
        /// Uses the saved variant, so lines created through this overload are written with the
        /// program.
        /// </summary>
        private IMeasuredLine getSection(string name, ICommandManager cmdMgr)
        {
            return this.getSection(name, true, cmdMgr);
        }

        private IMeasuredLine getSection(string name, bool serialized, ICommandManager cmdMgr)
        {
            var measuredLine = this.Get(name) as IMeasuredLine;
            if (measuredLine == null || !( measuredLine is IExecute) || !( measuredLine is IToolkitCommand) || measuredLine == null)
            {
                measuredLine = cmdMgr.CreateCommand(ToolkitFactory.GetInstance().CreateIOD("ExecutingLine")) as IMeasuredLine;
                if (measuredLine != null && measuredLine is IExecute && measuredLine is IToolkitCommand && measuredLine != null)
                {
                    ((IToolkitCommand)measuredLine).Set("ID", name);
                    this.Add((object)measuredLine, ToolkitFactory.GetInstance().CreateIMetaData(name, false, serialized, false));
                    ((IToolkitCommand)measuredLine).ParentCommand = (IToolkitCommand)this;
                }
                else
                {
                    measuredLine = null;
                }
            }

            if (measuredLine != null)
            {
                ((IToolkitCommand)measuredLine).GetMetaData("ID").CopyToNew = true;
            }

            return measuredLine;
        }

        /// <summary>
        /// Splits the measured points of line into two parts. The convex part takes the last
        /// quarter followed by the first quarter, and the concave part takes the middle half. Both
        /// target lines are cleared first.
        /// </summary>
        private static void splitBothData(IToolkitCommand line, ref IToolkitCommand lineCv,
            ref IToolkitCommand lineCc)
        {
            // The caller only calls this when the count is greater than zero. A single-point line
            // skips the direction check below.
            IPoint firstPoint = ((IMeasuredLine)line).DataPoints[0];
            IPoint secondPoint = ((IMeasuredLine)line).DataPoints.Count > 1
                ? ((IMeasuredLine)line).DataPoints[1]
                : null;
            int count = ((IMeasuredLine)line).DataPoints.Count;
            // The direction check runs only when the first two points are contact points. A single
            // point leaves secondPoint null and skips it.
            if (firstPoint is IContactPoint && secondPoint is IContactPoint)
            {
                Point3 nominalBallCenterVector =
                    ((IContactPoint)secondPoint).TheoBallCenter - ((IContactPoint)firstPoint).TheoBallCenter;
                nominalBallCenterVector.Normalize();
                // Walks back from the last point and keeps points up to the last index whose
                // direction back to the first point agrees with the initial scan direction. If no
                // point agrees, the full count is kept.
                for (int i = count; i > 0; --i)
                {
                    IPoint point =
                        ((IMeasuredLine)line).DataPoints[i - 1];
                    Point3 pointVector = ((IContactPoint)firstPoint).TheoBallCenter - ((IContactPoint)point).TheoBallCenter;
                    pointVector.Normalize();
                    if (nominalBallCenterVector.Dot(pointVector) > 0.0)
                    {
                        count = i;
                        break;
                    }
                }
            }

            // Integer division sets the cut points. For example, 10 points give quarter 2 and
            // threeQuarters 7, so CV receives 7, 8, 9, 0, 1 and CC receives 2 to 6. A single point
            // gives 0 and 0, so CV receives point 0 and CC stays empty.
            int quarter = count / 4;
            int threeQuarters = count * 3 / 4;
            ((IMeasuredLine)lineCv).DataPoints.Clear();
            ((IMeasuredLine)lineCc).DataPoints.Clear();
            for (int i = threeQuarters; i < count; ++i)
            {
                ((IMeasuredLine)lineCv).DataPoints.Add(
                    ((IMeasuredLine)line).DataPoints[i]);
            }

            for (int i = 0; i < quarter; ++i)
            {
                ((IMeasuredLine)lineCv).DataPoints.Add(
                    ((IMeasuredLine)line).DataPoints[i]);
            }

            for (int i = quarter; i < threeQuarters; ++i)
            {
                ((IMeasuredLine)lineCc).DataPoints.Add(
                    ((IMeasuredLine)line).DataPoints[i]);
            }
        }

        /// <summary>
        /// Appends one contact point per nominal point, with the measured ball center and vector
        /// copied from the nominal ones. The line is not cleared first, and nothing happens when
        /// either argument is null.
        /// </summary>
        private static void populateLineUsingNominalPointData(ref IToolkitCommand myLine, List<IPoint> pointList)
        {
            if (myLine != null && pointList != null)
            {
                foreach (IPoint iPoint in pointList)
                {
                    IContactPoint contactPoint = BladeScanRT.createIContactPoint(
                        new Point3(iPoint.TheoCentroid),
                        new Point3(iPoint.TheoVector));
                    contactPoint.MeasBallCenter = contactPoint.TheoBallCenter;
                    ((IPoint)contactPoint).MeasVector = ((IPoint)contactPoint).TheoVector;
                    ((IMeasuredLine)myLine).DataPoints.Add(
                        (IPoint)contactPoint);
                }
            }
        }

        private static IContactPoint createIContactPoint(Point3 xyz, Point3 ijk)
        {
            return (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("Contact", xyz, ijk);
        }

        /// <summary>
        /// A vector counts as non-zero when the value returned by Normalize(true) is at least 1e-6.
        /// </summary>
        private static bool isNonZeroVector(Vector ijk)
        {
            var unit = true;
            return ((Point3)ijk).Normalize(unit) >= 1E-06;
        }

        private List<TargetPoint> getCvPoints(BladeSectionData sectionData)
        {
            return BladeSectionDataManager.GetCVPoints(sectionData);
        }

        /// <summary>
        /// Turns the convex target points into contact points in their stored order, with measured
        /// values set equal to nominal values. Points with a near-zero vector are left out.
        /// </summary>
        private List<IPoint> getCvPointsList(BladeSectionData sectionData)
        {
            List<IPoint> list = new List<IPoint>();
            List<TargetPoint> cvPoints = this.getCvPoints(sectionData);
            int count = cvPoints.Count;
            if (count > 0)
            {
                for (int index = 0; index < count; ++index)
                {
                    TargetPoint targetPoint = cvPoints[index];
                    if (BladeScanRT.isNonZeroVector(targetPoint.Vector))
                    {
                        IContactPoint iContactPoint = BladeScanRT.createIContactPoint(
                            targetPoint.Point,
                            targetPoint.Vector);
                        iContactPoint.MeasBallCenter = iContactPoint.TheoBallCenter;
                        iContactPoint.MeasVector = iContactPoint.TheoVector;
                        list.Add((IPoint)iContactPoint);
                    }
                }
            }

            return list;
        }

        private List<TargetPoint> getCcPoints(BladeSectionData sectionData)
        {
            return BladeSectionDataManager.GetCCPoints(sectionData);
        }

        /// <summary>
        /// Same as getCvPointsList for the concave points, but walks the list from the end. The
        /// concave nominal points therefore come out in reverse order.
        /// </summary>
        private List<IPoint> getCcPointsList(BladeSectionData sectionData)
        {
            List<IPoint> list = new List<IPoint>();
            List<TargetPoint> ccPoints = this.getCcPoints(sectionData);
            int count = ccPoints.Count;
            if (count > 0)
            {
                for (int index = count; index > 0; --index)
                {
                    TargetPoint targetPoint = ccPoints[index - 1];
                    if (BladeScanRT.isNonZeroVector(targetPoint.Vector))
                    {
                        IContactPoint iContactPoint = BladeScanRT.createIContactPoint(
                            targetPoint.Point,
                            targetPoint.Vector);
                        iContactPoint.MeasBallCenter = iContactPoint.TheoBallCenter;
                        iContactPoint.MeasVector = iContactPoint.TheoVector;
                        list.Add((IPoint)iContactPoint);
                    }
                }
            }

            return list;
        }

        /// <summary>
        /// For each selected section, fetches or creates the main, "(CV)" and "(CC)" lines. It
        /// copies the nominal geometry into the two halves, fills their points, and adds both
        /// halves to commandsContainer.
        /// </summary>
        private void createInternalFeatures()
        {
            if (this.SectionData == null)
            {
                return;
            }

            foreach (BladeSectionData sd in this.SectionData)
            {
                string sectionDataSectionName = sd.SectionName;
                if (sd.Selected)
                {
                    IToolkitCommand measuredLine =
                        (IToolkitCommand)this.getSection(sectionDataSectionName, this.CommandManager);
                    IToolkitCommand lineCv = (IToolkitCommand)this.getSection(sectionDataSectionName + "(CV)",
                        this.CommandManager);
                    IToolkitCommand lineCc = (IToolkitCommand)this.getSection(sectionDataSectionName + "(CC)",
                        this.CommandManager);
                    if (measuredLine != null)
                    {
                        // The CV half shares the main line's nominal start, end, length, direction
                        // and surface vector.
                        if (lineCv != null)
                        {
                            ((IMeasuredLine)lineCv).TheoStartPoint =
                                ((IMeasuredLine)measuredLine).TheoStartPoint;
                            ((IMeasuredLine)lineCv).TheoEndPoint =
                                ((IMeasuredLine)measuredLine).TheoEndPoint;
                            ((IMeasuredLine)lineCv).TheoLength =
                                ((IMeasuredLine)measuredLine).TheoLength;
                            ((IMeasuredLine)lineCv).TheoLineVector =
                                ((IMeasuredLine)measuredLine).TheoLineVector;
                            ((IMeasuredLine)lineCv).SurfaceVector =
                                ((IMeasuredLine)measuredLine).SurfaceVector;
                        }

                        // The CC half runs the other way: its start and end are swapped, and its
                        // line vector and surface vector are negated.
                        if (lineCc != null)
                        {
                            ((IMeasuredLine)lineCc).TheoStartPoint =
                                ((IMeasuredLine)measuredLine).TheoEndPoint;
                            ((IMeasuredLine)lineCc).TheoEndPoint =
                                ((IMeasuredLine)measuredLine).TheoStartPoint;
                            ((IMeasuredLine)lineCc).TheoLength =
                                ((IMeasuredLine)measuredLine).TheoLength;
                            ((IMeasuredLine)lineCc).TheoLineVector =
                                -((IMeasuredLine)measuredLine).TheoLineVector;
                            ((IMeasuredLine)lineCc).SurfaceVector =
                                -((IMeasuredLine)measuredLine).SurfaceVector;
                        }
                    }

                    BladeSectionData dnn = sd;
                    // A section that has measured points is split by splitBothData. A section with
                    // no points is filled from the nominal CV and CC target points instead, so
                    // unmeasured sections still show their halves.
                    if (measuredLine != null && ((IMeasuredLine)measuredLine).DataPoints.Count > 0)
                    {
                        BladeScanRT.splitBothData(measuredLine, ref lineCv, ref lineCc);
                    }
                    else if (measuredLine != null && ((IMeasuredLine)measuredLine).DataPoints.Count == 0)
                    {
                        if (lineCv != null)
                        {
                            BladeScanRT.populateLineUsingNominalPointData(
                                ref lineCv,
                                this.getCvPointsList(dnn));
                        }

                        if (lineCc != null)
                        {
                            BladeScanRT.populateLineUsingNominalPointData(
                                ref lineCc,
                                this.getCcPointsList(dnn));
                        }
                    }
                    else
                    {
                        return;
                    }

                    // Only the CV and CC halves are exposed as internal commands. The main line
                    // stays a stored child of this command.
                    if (lineCv != null)
                    {
                        this.commandsContainer.Add(lineCv);
                    }

                    if (lineCc != null)
                    {
                        this.commandsContainer.Add(lineCc);
                    }
                }
                else
                {
                    // For a section that is not selected, the graphics of its main line are
                    // cleared and its two halves are removed. The main line itself is kept.
                    IToolkitCommand sectionLine = (IToolkitCommand)this.Get(sd.SectionName);
                    if (sectionLine != null)
                    {
                        IGraphicsManager graphicsManager = this.CommandManager.PartProgramManager.GraphicsManager;
                        if (graphicsManager != null && sectionLine is IMeasuredLine)
                        {
                            graphicsManager.ClearCommandGraphics(sectionLine);
                        }

                        this.Remove(sd.SectionName + "(CV)");
                        this.Remove(sd.SectionName + "(CC)");
                    }
                }
            }
        }

        /// <summary>
        /// Reads all four positions that the interface returns and uses only the machine position,
        /// after the manager has finished executing.
        /// </summary>
        private Point3 readMachinePosition(IExecutionManager executionManager)
        {
            Point3 machinePosition = new Point3();
            Point3 displayOrientation = new Point3();
            Point3 machineOrientation = new Point3();
            Point3 displayPosition = new Point3();
            ((IReadMachinePosition)executionManager).ReadMachinePosition(ref machinePosition, ref displayOrientation,
                ref machineOrientation, ref displayPosition);
            executionManager.WaitForAllObjectsToExecute();
            return machinePosition;
        }

        /// <summary>
        /// In a normal run this is the size of the index list. In a test run it is the number of
        /// selected test sections. It sizes measuredLines.
        /// </summary>
        private int getCountOfSectionsToScan()
        {
            int count = 0;
            if (!this.isTestExecution())
            {
                count = this.measuredSectionsIndicesList.Count;
            }
            else
            {
                for (int i = 0; i < this.TestSectionData.Count; ++i)
                {
                    if (this.TestSectionData[i].Selected)
                    {
                        ++count;
                    }
                }
            }

            return count;
        }

        /// <summary>
        /// In a normal run this picks the first listed index, which DoExecute has already checked
        /// is present. In a test run it picks the first selected test section and leaves
        /// CurrentSectionData unchanged if there is none.
        /// </summary>
        private void updateCurrentSectionDataForClearanceMovementAndRotaryTable()
        {
            if (!this.isTestExecution())
            {
                var idx = this.measuredSectionsIndicesList[0];
                this.CurrentSectionData = this.SectionData[idx];
                return;
            }

            for (int i = 0; i < this.TestSectionData.Count; ++i)
            {
                if (this.TestSectionData[i].Selected)
                {
                    this.CurrentSectionData = this.TestSectionData[i];
                    return;
                }
            }
        }

        /// <summary>
        /// Moves over the current section's clearance move point and waits. The move is skipped
        /// when the manager cannot move the machine.
        /// </summary>
        private void moveToClearanceMovePoint(IExecutionManager executionManager)
        {
            if (executionManager is IMoveMachine machine)
            {
                Point3 point = this.createClearanceMovePoint(this.CurrentMidMovePoint);
                machine.MoveMachine(point, executionManager.MoveSpeed);
                if (this.SendDebugMessage)
                {
                    this.sendDebugMessage(string.Format(
                        "BladeScanRT - Moving to clearance point: {0}, {1}, {2}", point.X, point.Y, point.Z));
                }

                executionManager.WaitForAllObjectsToExecute();
            }
        }

        /// <summary>
        /// Keeps the current X and Y and raises Z to ClearanceMoveHeight plus ProbeRadius. For
        /// example, a height of 10 and a radius of 1 give Z = 11. The move is skipped when the
        /// position cannot be read.
        /// </summary>
        private void moveToClearanceHeight(IExecutionManager executionManager)
        {
            if (executionManager is IReadMachinePosition)
            {
                Point3 point = this.readMachinePosition(executionManager);
                point.Z = ClearanceMoveHeight + ProbeRadius;
                ((IMoveMachine)executionManager).MoveMachine(point, executionManager.MoveSpeed);
                if (this.SendDebugMessage)
                {
                    this.sendDebugMessage(string.Format(
                        "BladeScanRT - Moving to clearance height: {0}, {1}, {2}", point.X, point.Y, point.Z));
                }

                executionManager.WaitForAllObjectsToExecute();
            }
        }

        /// <summary>
        /// Moves to the current midpoint move point converted from CAD to part coordinates and
        /// waits before the scan starts.
        /// </summary>
        private void moveToPrehitPosition(IExecutionManager executionManager)
        {
            Point3 currentMidMovePoint = this.CurrentMidMovePoint;
            this.getCadToPartTransform().TransformPointForward(Transform.TransformOptions.Location,
                currentMidMovePoint, out currentMidMovePoint);
            ((IMoveMachine)executionManager).MoveMachine(currentMidMovePoint, executionManager.MoveSpeed);
            executionManager.WaitForAllObjectsToExecute();
            if (this.SendDebugMessage)
            {
                this.sendDebugMessage(string.Format("BladeScanRT - Moving to prehit point: {0}, {1}, {2}",
                    currentMidMovePoint.X, currentMidMovePoint.Y, currentMidMovePoint.Z));
            }
        }

        /// <summary>
        /// Uses the same move point as moveToPrehitPosition, so the probe leaves the section the
        /// same way it approached.
        /// </summary>
        private void moveToRetractPosition(IExecutionManager executionManager)
        {
            Point3 currentMidMovePoint = this.CurrentMidMovePoint;
            this.getCadToPartTransform().TransformPointForward(Transform.TransformOptions.Location,
                currentMidMovePoint, out currentMidMovePoint);
            ((IMoveMachine)executionManager).MoveMachine(currentMidMovePoint, executionManager.MoveSpeed);
            executionManager.WaitForAllObjectsToExecute();
            if (this.SendDebugMessage)
            {
                this.sendDebugMessage(string.Format("BladeScanRT - Moving to retract point: {0}, {1}, {2}",
                    currentMidMovePoint.X, currentMidMovePoint.Y, currentMidMovePoint.Z));
            }
        }

        private void scan(IExecutionManager executionManager, ref IMeasuredLine line)
        {
            // A new scan manager is built for each section. Angle and distance filtering is on,
            // and the settings of this command are copied in.
            BladeScanManager bladeScanManager = new BladeScanManager(this, executionManager)
            {
                ScanType = this.DefinedPath && this.DefinedScanSupported
                    ? ScanTypeEnum.DEFINED
                    : ScanTypeEnum.UNDEFINED,
                BladeFlank = this.Flank,
                FilterByAngleAndDistance = true,
                ControllerType =
                    BladeScanUtilities.CurrentControllerType(this.CommandManager.PartProgramManager.CurrentSettings),
                SendDebugMessage = this.SendDebugMessage
            };
            // Scans CurrentSectionData into line, and line receives the result through the ref
            // parameter.
            bladeScanManager.scan(this.CurrentSectionData, ref line, this.isReverseScan, true);

            executionManager.WaitForAllObjectsToExecute();
        }

        /// <summary>
        /// Stores the line, or null when it could not be created, at the slot for this scan order,
        /// so the debug summary below skips empty slots.
        /// </summary>
        private void scanBladeSection(IExecutionManager executionManager, int sectionIndex)
        {
            IMeasuredLine line = this.createMeasuredLine(executionManager);
            if (line != null)
            {
                this.setupMeasuredLine(ref line);
                this.scan(executionManager, ref line);
            }

            this.measuredLines[sectionIndex] = line;
        }

        /// <summary>
        /// Goes through every section and scans those that are wanted. index counts only the
        /// scanned sections, so measuredLines is filled without gaps.
        /// </summary>
        private void scanBladeSections(IExecutionManager executionManager)
        {
            this.measuredLines = new IMeasuredLine[this.getCountOfSectionsToScan()];
            int index = -1;
            int countSections = !this.isTestExecution()
                ? this.SectionData.Count
                : this.TestSectionData.Count;

            this.isReverseScan = false;
            if (this.SendDebugMessage)
            {
                executionManager.PartProgramManager.CurrentSettings.DebugMessage =
                    string.Format("BladeScanRT - Start to scan blade sections...");
                ControllerTypeEnum controllerTypeEnum =
                    BladeScanUtilities.CurrentControllerType(this.CommandManager.PartProgramManager.CurrentSettings);
                executionManager.PartProgramManager.CurrentSettings.DebugMessage =
                    string.Format(
                        "BladeScanRT - Section Count = {0}, Scan Type = {1}, Controller Type = {2}",
                        countSections, this.DefinedPath ? "DEFINED" : "UNDEFINED", controllerTypeEnum.ToString());
            }

            for (int sectionIndex = 0; sectionIndex < countSections; ++sectionIndex)
            {
                // A normal run checks the index list and a test run checks the test section's
                // Selected flag.
                bool toScan = !this.isTestExecution()
                    ? this.measuredSectionsIndicesList.Contains(sectionIndex)
                    : this.TestSectionData[sectionIndex].Selected;
                if (toScan)
                {
                    this.CurrentSectionData = !this.isTestExecution()
                        ? this.SectionData[sectionIndex]
                        : this.TestSectionData[sectionIndex];
                    ++index;
                    if (this.SendDebugMessage)
                    {
                        executionManager.PartProgramManager.CurrentSettings.DebugMessage =
                            string.Format(
                                "BladeScanRT - Start to scan " + this.CurrentSectionData.SectionName +
                                " section...");
                    }

                    // Each section is scanned in the same order: turn the table for this section,
                    // move to the prehit point, scan, then retract.
                    this.autoAdjustRotaryTableAngle(executionManager);
                    this.moveToPrehitPosition(executionManager);
                    this.scanBladeSection(executionManager, index);
                    this.moveToRetractPosition(executionManager);
                }

                // In a normal run every section's Measured flag is rewritten, true for the
                // sections scanned now and false for all others.
                if (!this.isTestExecution())
                {
                    this.SectionData[sectionIndex].Measured = toScan;
                }
            }

            executionManager.WaitForAllObjectsToExecute();
            if (this.SendDebugMessage)
            {
                executionManager.PartProgramManager.CurrentSettings.DebugMessage =
                    string.Format("BladeScanRT - DataPoints sent back from Controller");
                for (int lineIndex = 0; lineIndex < this.measuredLines.Length; ++lineIndex)
                {
                    IMeasuredLine measuredLine = this.measuredLines[lineIndex];
                    if (measuredLine != null && measuredLine.DataPoints != null)
                    {
                        // Counts the points carrying each of three quality tag values for the
                        // debug summary.
                        int countQuality0 = measuredLine.DataPoints.FindAll((p => p.Quality == 0)).Count;
                        int countQuality5 = measuredLine.DataPoints.FindAll((p => p.Quality == 5)).Count;
                        int countQuality9 = measuredLine.DataPoints.FindAll((p => p.Quality == 9)).Count;
                        this.sendDebugMessage(string.Format(
                            "BladeScanRT - ID = {0}, Point Count(total) = {1}, ", measuredLine.GetId(),
                            measuredLine.DataPoints.Count) +
                                              string.Format(
                                                  "Point Count(Quality Tag = 0) = {0}, Point Count(Quality Tag = 5) = {1}, ",
                                                  countQuality0, countQuality5) +
                                              string.Format("Point Count(Quality Tag = 9) = {0}", countQuality9));
                        for (int pointIndex = 0; pointIndex < measuredLine.DataPoints.Count; ++pointIndex)
                        {
                            executionManager.PartProgramManager.CurrentSettings.DebugMessage = string.Format(
                                "BladeScanRT - {0:F4}, {1:F4}, {2:F4}, {3:F4}, {4:F4}, {5:F4}, {6}, {7}",
                                measuredLine.DataPoints[pointIndex].MeasCentroid.X,
                                measuredLine.DataPoints[pointIndex].MeasCentroid.Y,
                                measuredLine.DataPoints[pointIndex].MeasCentroid.Z,
                                measuredLine.DataPoints[pointIndex].MeasVector.X,
                                measuredLine.DataPoints[pointIndex].MeasVector.Y,
                                measuredLine.DataPoints[pointIndex].MeasVector.Z,
                                measuredLine.DataPoints[pointIndex].Tag,
                                measuredLine.DataPoints[pointIndex].Quality);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Copies only the selected sections into TestSectionData and runs this command through the
        /// execution manager while the test flag is set. It clears both afterwards. An empty input
        /// list returns at once.
        /// </summary>
        public void testSections(List<BladeSectionData> sections)
        {
            if (sections.Count == 0)
            {
                return;
            }

            this.isTestingSectionExecution = true;
            this.TestSectionData.Clear();
            foreach (var section in sections)
            {
                if (section.Selected)
                {
                    this.TestSectionData.Add(section);
                }
            }

            this.CommandManager.PartProgramManager.ExecutionManager.ExecuteCommand(this);
            this.TestSectionData.Clear();
            this.isTestingSectionExecution = false;
        }

        private List<TargetPoint> getCVPoints(BladeSectionData sectionData)
        {
            return BladeSectionDataManager.GetCVPoints(sectionData);
        }

        public List<TargetPoint> getCCPoints(BladeSectionData sectionData)
        {
            return BladeSectionDataManager.GetCCPoints(sectionData);
        }

        /// <summary>
        /// Blade type 0 gives the Z axis. Any other type gives the normalized cross product of a
        /// chord and the line joining the two mid points, turned so that Z is not negative. For
        /// example, a chord of (1,0,0) and a cross vector of (0,1,0) give (0,0,1).
        /// </summary>
        public Point3 calcCutPlaneVector(BladeSectionData sectionData, int activeSide)
        {
            List<TargetPoint> cvPoints = this.getCVPoints(sectionData);
            List<TargetPoint> ccPoints = this.getCCPoints(sectionData);
            Point3 cutPlaneVector = null;
            if (sectionData.BladeType == 0)
            {
                cutPlaneVector = new Point3(0.0, 0.0, 1.0);
            }
            else
            {
                Point3 crossVector = null;
                // Side 0 takes the convex chord from first to last point and the line from the
                // convex mid point to the concave one. Any other side reverses both, which keeps
                // the same cross product direction.
                if (activeSide == 0)
                {
                    Point3 chordVector = cvPoints[cvPoints.Count - 1].Point - cvPoints[0].Point;
                    crossVector = ccPoints[this.getPointIndexInMidDistance(ccPoints)].Point - cvPoints[this.getPointIndexInMidDistance(cvPoints)].Point;
                    chordVector.Normalize();
                    crossVector.Normalize();
                    cutPlaneVector = chordVector.Cross(crossVector);
                    cutPlaneVector.Normalize();
                }
                else
                {
                    Point3 chordVector = ccPoints[0].Point - ccPoints[ccPoints.Count - 1].Point;
                    crossVector = cvPoints[this.getPointIndexInMidDistance(cvPoints)].Point - ccPoints[this.getPointIndexInMidDistance(ccPoints)].Point;
                    chordVector.Normalize();
                    crossVector.Normalize();
                    cutPlaneVector = chordVector.Cross(crossVector);
                    cutPlaneVector.Normalize();
                }

                // Negates the whole vector when Z is negative, so callers always get a normal
                // whose Z is not negative.
                if (cutPlaneVector.Z < 0.0)
                {
                    cutPlaneVector.X *= -1.0;
                    cutPlaneVector.Y *= -1.0;
                    cutPlaneVector.Z *= -1.0;
                }
            }

            return cutPlaneVector;
        }

        public Point3 calcSurfaceVector(BladeSectionData sectionData, int activeSide)
        {
            // For sides 0 and 2 the side vector points from the concave mid point to the convex one,
            // for side 1 the other way. The later sign tests depend on this direction.
            List<TargetPoint> ccPoints = this.getCCPoints(sectionData);
            List<TargetPoint> cvPoints = this.getCVPoints(sectionData);
            Point3 sideVector;
            if (activeSide == 0 || activeSide == 2)
            {
                sideVector = cvPoints[this.getPointIndexInMidDistance(cvPoints)].Point - ccPoints[this.getPointIndexInMidDistance(ccPoints)].Point;
            }
            else
            {
                sideVector = ccPoints[this.getPointIndexInMidDistance(ccPoints)].Point - cvPoints[this.getPointIndexInMidDistance(cvPoints)].Point;
            }

            // Keeps the distance between the two mid points. A zero distance means the side vector
            // cannot set the orientation, and the chord bulge is used instead.
            double sideDistance = sideVector.Normalize(true);
            cvPoints.Clear();
            ccPoints.Clear();
            // Side 0 uses the convex points and every other side uses the concave points as the
            // active surface. Side 2 therefore pairs the concave chord with the convex-pointing
            // side vector.
            List<TargetPoint> targetPointList =
                activeSide == 0 ? this.getCVPoints(sectionData) : this.getCCPoints(sectionData);
            Point3 chordVector = targetPointList[targetPointList.Count - 1].Point - targetPointList[0].Point;
            chordVector.Normalize();
            Point3 cutPlaneVector = this.calcCutPlaneVector(sectionData, activeSide);
            // The surface vector lies in the cut plane at right angles to the chord. The checks
            // below only choose its sign.
            Point3 surfaceVector = chordVector.Cross(cutPlaneVector);
            surfaceVector.Normalize();
            // Projects the active surface's mid point onto its chord, then takes the unit vector
            // from the foot of the chord to the mid point as the bulge direction.
            Point3 midPoint = (Point3)targetPointList[(getPointIndexInMidDistance(targetPointList))].Point;
            Point3 midDirection = midPoint - targetPointList[0].Point;
            midDirection.Normalize();
            double cosAngle = chordVector.Dot(midDirection);
            double projection = midPoint.DistanceTo(targetPointList[0].Point) * cosAngle;
            Point3 projectedPoint = new Point3(targetPointList[0].Point.X + projection * chordVector.X,
                targetPointList[0].Point.Y + projection * chordVector.Y, targetPointList[0].Point.Z + projection * chordVector.Z);
            Point3 chordNormal = midPoint - projectedPoint;
            chordNormal.Normalize();
            // For sides 0 and 2, when the mid points are apart, the surface vector is made to
            // point along the side vector. When they coincide, it follows the bulge. For side 1 it
            // also follows the side vector, but when the mid points coincide it points against the
            // bulge.
            if (activeSide == 0 || activeSide == 2)
            {
                if (sideDistance > 0.0)
                {
                    if (surfaceVector.Dot(sideVector) < 0.0)
                    {
                        surfaceVector *= -1.0;
                    }
                }
                else if (surfaceVector.Dot(chordNormal) < 0.0)
                {
                    surfaceVector *= -1.0;
                }
            }
            else if (sideDistance > 0.0)
            {
                if (surfaceVector.Dot(sideVector) < 0.0)
                {
                    surfaceVector *= -1.0;
                }
            }
            else if (surfaceVector.Dot(chordNormal) > 0.0)
            {
                surfaceVector *= -1.0;
            }

            return surfaceVector;
        }

        /// <summary>
        /// Convenience overload that drops the length.
        /// </summary>
        public Point3 getCurrentLineVector(int bladeActiveFlank, bool reverseScan)
        {
            double distance = 0.0;
            return this.getCurrentLineVector(bladeActiveFlank, reverseScan, out distance);
        }

        /// <summary>
        /// Builds the unit chord direction of the current section and returns its length through
        /// distance. For a partial end, flanks 0 and 2 use the "2" nose or tail points, and flank 1
        /// uses the "1" points.
        /// </summary>
        public Point3 getCurrentLineVector(int bladeActiveFlank, bool reverseScan, out double distance)
        {
            Point3 lineVector = new Point3();
            // Flanks 0 and 2 run from nose to tail, flank 1 from tail to nose, and reverseScan
            // flips either one. Any other flank value leaves the vector as it was constructed.
            if (bladeActiveFlank == 0 || bladeActiveFlank == 2)
            {
                if (!reverseScan)
                {
                    if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                        !this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.TailPoint.Point - this.CurrentSectionData.NosePoint.Point;
                    }
                    else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                             this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.TailPoint2.Point - this.CurrentSectionData.NosePoint.Point;
                    }
                    else if (this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                             !this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.TailPoint.Point - this.CurrentSectionData.NosePoint2.Point;
                    }
                    else
                    {
                        lineVector =  this.CurrentSectionData.TailPoint2.Point - this.CurrentSectionData.NosePoint2.Point;
                    }
                }
                else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         !this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.NosePoint.Point - this.CurrentSectionData.TailPoint.Point;
                }
                else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.NosePoint.Point - this.CurrentSectionData.TailPoint2.Point;
                }
                else if (this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         !this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.NosePoint2.Point - this.CurrentSectionData.TailPoint.Point;
                }
                else
                {
                    lineVector =  this.CurrentSectionData.NosePoint2.Point - this.CurrentSectionData.TailPoint2.Point;
                }
            }
            else if (bladeActiveFlank == 1)
            {
                if (!reverseScan)
                {
                    if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                        !this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.NosePoint.Point - this.CurrentSectionData.TailPoint.Point;
                    }
                    else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                             this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.NosePoint.Point - this.CurrentSectionData.TailPoint1.Point;
                    }
                    else if (this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                             !this.isPartialSection(this.CurrentSectionData.TailEndType))
                    {
                        lineVector =  this.CurrentSectionData.NosePoint1.Point - this.CurrentSectionData.TailPoint.Point;
                    }
                    else
                    {
                        lineVector =  this.CurrentSectionData.NosePoint1.Point - this.CurrentSectionData.TailPoint1.Point;
                    }
                }
                else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         !this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.TailPoint.Point - this.CurrentSectionData.NosePoint.Point;
                }
                else if (!this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.TailPoint1.Point - this.CurrentSectionData.NosePoint.Point;
                }
                else if (this.isPartialSection(this.CurrentSectionData.NoseEndType) &&
                         !this.isPartialSection(this.CurrentSectionData.TailEndType))
                {
                    lineVector =  this.CurrentSectionData.TailPoint.Point - this.CurrentSectionData.NosePoint1.Point;
                }
                else
                {
                    lineVector =  this.CurrentSectionData.TailPoint1.Point - this.CurrentSectionData.NosePoint1.Point;
                }
            }

            // The length of the vector before normalization is returned through distance.
            // setupMeasuredLine uses it as the line's nominal length.
            distance = lineVector.Normalize();
            return lineVector;
        }

        /// <summary>
        /// An end type of 1 is the only value treated as partial.
        /// </summary>
        public bool isPartialSection(int sectionType)
        {
            return sectionType == 1;
        }

        /// <summary>
        /// Converts the CAD point to part coordinates, then replaces Z with ClearanceMoveHeight
        /// plus ProbeRadius, so the probe travels at the same height as in moveToClearanceHeight.
        /// </summary>
        private Point3 createClearanceMovePoint(Point3 movePointCAD)
        {
            Point3 clearancePoint;
            this.getCadToPartTransform().TransformPointForward(Transform.TransformOptions.Location,movePointCAD, out clearancePoint);
            clearancePoint.Z = ClearanceMoveHeight + ProbeRadius;
            return clearancePoint;
        }

        /// <summary>
        /// Returns null when there is no section list, and one height per section in list order
        /// otherwise.
        /// </summary>
        private List<double> getSectionHeightList()
        {
            if (this.SectionData == null)
            {
                return null;
            }

            List<double> sectionHeights = new List<double>();
            foreach (var sectionData in this.SectionData)
            {
                sectionHeights.Add(sectionData.SectionHeight);
            }

            return sectionHeights;
        }

        /// <summary>
        /// Tolerance of 0.1 in millimetre programs and the same length, about 0.003937, in inch
        /// programs. Only selected sections are tested. Each one matches at least its own height,
        /// so it appears in the result at least once.
        /// </summary>
        private List<int> findMeasuredSectionsIndicesList(List<double> sectionHeights)
        {
            // Any unit other than millimetres uses the inch value.
            double heightTolerance = this.Unit == MEASUREMENT_UNITS.UNIT_MM ? 0.1 : 0.1 / 25.4;
            List<int> indices = new List<int>();
            for (int sectionIndex = 0; sectionIndex < this.SectionData.Count; ++sectionIndex)
            {
                if (this.SectionData[sectionIndex].Selected)
                {
                    BladeSectionData sectionData = this.SectionData[sectionIndex];
                    // Each section's height is compared with the height of every section in the
                    // list, including its own.
                    foreach (double sectionHeight in sectionHeights)
                    {
                        if (Math.Abs(sectionData.SectionHeight - sectionHeight) < heightTolerance)
                        {
                            indices.Add(sectionIndex);
                        }
                    }
                }
            }

            return indices;
        }

        /// <summary>
        /// Returns an empty list, never null, when there is no section data, so
        /// isMeasuredSectionsIndicesListEmpty can read its Count.
        /// </summary>
        private List<int> getMeasuredSectionsIndicesList()
        {
            List<int> indicesList = new List<int>();
            List<double> sectionHeightList = this.getSectionHeightList();
            if (sectionHeightList != null && sectionHeightList.Count > 0)
                indicesList = this.findMeasuredSectionsIndicesList(sectionHeightList);
            return indicesList;
        }

        private void createMeasuredSectionsIndicesList()
        {
            this.measuredSectionsIndicesList = this.getMeasuredSectionsIndicesList();
        }

        // rotary automation region
        private void moveRotaryTableTo(IExecutionManager executionManager, double angle)
        {
            // Does nothing when the manager cannot move a rotary table.
            if (!(executionManager is IMoveMachineRotaryTable machineRotaryTable))
            {
                return;
            }

            // The target list carries the computed angle followed by 0.0. The type list is passed
            // along as it stands.
            List<double> targets = new List<double>
            {
                angle,
                0.0
            };
            List<int> types = new List<int>
            {
                2,
                2,
                2
            };
            if (this.SendDebugMessage)
            {
                this.sendDebugMessage(string.Format("BladeScanRT - Moving rotary table (angle = {0})...", angle));
            }

            // The move is issued and waited on, so the table has stopped before the probe moves
            // again.
            machineRotaryTable.MoveMachineRotaryTable(targets, types, false);
            executionManager.WaitForAllObjectsToExecute();
            if (this.SendDebugMessage)
            {
                this.sendDebugMessage("BladeScanRT - Moving rotary table complete.");
            }
        }

        /// <summary>
        /// Turns the table so that, in the plane of the table axis, the probe tip direction lines
        /// up with the surface normal of the current mid target point.
        /// </summary>
        private void autoAdjustRotaryTableAngle(IExecutionManager executionManager)
        {
            ISensorTip tip = this.CommandManager.PartProgramManager.GetTip(this);

            // The tip orientation comes from machine coordinates and the point vector from CAD
            // coordinates. Both are brought into part coordinates before they are compared.
            Point3 machineTipVector = this.getMachineToPartTransform().TransformPointForward(Transform.TransformOptions.Orientation, tip.TipOrientation);
            Point3 vectorInPart = this.getCadToPartTransform().TransformPointForward(Transform.TransformOptions.Orientation,this.CurrentMidTargetPoint.Vector);

            // Builds a frame from the table axis. Both vectors are expressed in that frame and
            // their Z parts are dropped below, so only the in-plane directions are compared.
            ITransform iTransform = new CytaVik.Toolkit.MathTools.Transform(this.RotaryTableAxisInPart, new Point3(),
                Transform.WorkPlanes.WORK_PLANE_NONE);
            Point3 tipVector = iTransform.TransformPointForward(Transform.TransformOptions.Orientation, machineTipVector);
            Point3 pointVector = iTransform.TransformPointForward(Transform.TransformOptions.Orientation, vectorInPart);

            tipVector.Z = 0.0;
            pointVector.Z = 0.0;
            // If either vector is nearly parallel to the axis, its in-plane angle is undefined,
            // and the table is left where it is.
            if (tipVector.Norm() < 1e-6 || pointVector.Norm() < 1e-6)
            {
                return;
            }

            // Both angles are converted to degrees in the range 0 to 360, so their difference lies
            // strictly between -360 and 360.
            double tipAngle = Math.Atan2(tipVector.Y, tipVector.X) * 180.0 / Math.PI;
            if (tipAngle < 0.0)
            {
                tipAngle += 360.0;
            }

            double pointAngle = Math.Atan2(pointVector.Y, pointVector.X) * 180.0 / Math.PI;
            if (pointAngle < 0.0)
            {
                pointAngle += 360.0;
            }

            double angleDelta = pointAngle - tipAngle;

            // The sign depends on the table direction. For example, with W = 10, a tip at 90
            // degrees and a point at 30 degrees, the delta is -60. A clockwise table gives -50,
            // which wraps to 310, and a counterclockwise table gives 70.
            double angleVal = this.RotaryTableClockwise
                ? this.RotaryTableAngleW + angleDelta
                : this.RotaryTableAngleW - angleDelta;
            // Only a single wrap is applied in each direction.
            if (angleVal >= 360.0)
            {
                angleVal -= 360.0;
            }

            if (angleVal < 0.0)
            {
                angleVal += 360.0;
            }

            if (this.SendDebugMessage)
            {
                this.sendDebugMessage(string.Format("BladeScanRT - tip orientation: {0}, {1}, {2}", machineTipVector.X,
                    machineTipVector.Y, machineTipVector.Z));
                this.sendDebugMessage(string.Format("BladeScanRT - first point vector: {0}, {1}, {2}",
                    vectorInPart.X, vectorInPart.Y, vectorInPart.Z));
                this.sendDebugMessage(string.Format("BladeScanRT - rotary table axis: {0}, {1}, {2}",
                    this.RotaryTableAxisInPart.X, this.RotaryTableAxisInPart.Y, this.RotaryTableAxisInPart.Z));
                this.sendDebugMessage(string.Format("BladeScanRT - rotary table clockwise: {0}",
                    this.RotaryTableClockwise ? "TRUE" : "FALSE"));
                this.sendDebugMessage(string.Format("BladeScanRT - rotary table w angle: {0}",
                    this.RotaryTableAngleW));
                this.sendDebugMessage(string.Format("BladeScanRT - angle delta: {0}", angleDelta));
            }

            this.moveRotaryTableTo(executionManager, angleVal);
        }

        /// <summary>
        /// Makes the surface vectors of the sections point to one side. Each section whose convex
        /// surface vector disagrees with the first section's vector has its Flipped flag toggled.
        /// If those sections outnumber the ones that agree, every flag is toggled again.
        /// </summary>
        private void calculateAndAdjustSectionSideForMeasurement()
        {
            Point3 firstVector = null;
            var sameSideCount = 0;
            // Every section is checked, whether or not it is selected.
            foreach (var sectionData in this.SectionData)
            {
                Point3 surfaceVector = this.calcSurfaceVector(sectionData, 0);
                if (firstVector == (Point3) null)
                {
                    firstVector = surfaceVector;
                    ++sameSideCount;
                }
                else if (surfaceVector.Dot(firstVector) >= 0.0)
                {
                    ++sameSideCount;
                }
                else
                {
                    sectionData.Flipped = !sectionData.Flipped;
                }
            }

            var count = this.SectionData.Count;
            var otherSideCount = count - sameSideCount;
            // Ties keep the first section's side. For example, with 5 sections where 2 agree and 3
            // disagree, the loop below toggles all 5, so the 3 return to their previous value and
            // the 2 are flipped.
            if (sameSideCount >= otherSideCount)
            {
                return;
            }

            for (var index = 0; index < count; ++index)
            {
                this.SectionData[index].Flipped = !this.SectionData[index].Flipped;
            }
        }

        /// <summary>
        /// Index of the target point that BladeSectionDataManager places at mid distance along the
        /// list. The midpoint, surface and cut-plane calculations all rely on it.
        /// </summary>
        private int getPointIndexInMidDistance(List<TargetPoint> points)
        {
             return BladeSectionDataManager.getPointIndexInMidDistance(points);
        }

        /// <summary>
        /// Replaces all section data with the imported file's sections. Through the SectionData
        /// setter, this also updates NumberOfSections.
        /// </summary>
        public void ImportNominalFile(string nominalFile)
        {
            this.SectionData = global::BladeScanRT.Services.BladeNominalsService.importNominalFile(this, nominalFile);
        }

        /// <summary>
        /// Returns the points of the named main line as a new list. Asking for a name with no
        /// stored line creates an empty one through getSection and returns an empty list.
        /// </summary>
        public List<IPoint> getSectionHits(string sectionName)
        {
            List<IPoint> iPointList = new List<IPoint>();
            if (this.getSection(sectionName, this.CommandManager) is IMeasuredLine measuredLine)
            {
                foreach (IPoint dataPoint in measuredLine.DataPoints)
                {
                    iPointList.Add(dataPoint);
                }
            }

            return iPointList;
        }
    }
}
