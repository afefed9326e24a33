/*
 * Defines a part-program command that moves a topography sensor over a region of interest (ROI)
 * and records a surface scan into a referenced point cloud. Its settings are kept as keyed entries
 * that InitializeData registers and the typed properties read and write. DoExecute chooses one of
 * three paths from executionMode: the normal scan, a test scan into an internal point cloud, or a
 * plain move. Every path moves the machine through moveToPoint, which shifts the target so the ROI
 * that the sensor can actually place ends up centred on the requested point. The rest of the class
 * serves the dialog: it finds and inserts point clouds, links this command to its reference by ID,
 * and keeps test data until the sensor or ROI settings change.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using SurfaceScan.Properties;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.LiveImageView;
using SurfaceScan.Models;

namespace CytaVik.CustomCommands
{
    //! A customized command
    /*! Topographic Scanning Command. */
    public class SurfaceScan :
        Command,
        IExecute,
        IWPFDialog,
        ICommandTemplate,
        IViewerCommand,
        ICommandDialogUsesCannoli,
        IPCDMISSchemaSupported,
        IProbeTypeSupport,
        ISensorStrategyDefinedInProbeToolbox,
        ISurfaceScan,
        IReferenceIdSupport,
        IUpdateAlignments
    {
        /// <summary>
        /// Type identifier passed to the base Command constructor for every instance and exposed
        /// through StaticCreationGUID; each instance also gets its own instanceGuid.
        /// </summary>
        private static Guid m_StaticCreationGUID = new Guid("52c6a86f-7e6d-427d-bb54-e7827da44de0");

        /// <summary>
        /// Keys under which InitializeData registers each stored value; the typed properties below
        /// read and write through the same keys, so a key and its property must stay in step.
        /// </summary>
        public const string CenterOfROIKey = "CenterOfROI";
        public const string ReferenceCOPIDKey = "ReferenceCOPID";
        public const string IntensityKey = "Intensity";
        public const string UpperBoundKey = "UpperBound";
        public const string LowerBoundKey = "LowerBound";
        public const string CurrentPositionKey = "Position";
        public const string ROIWidthInRoutineUnitKey = "ROIWidthInRoutineUnit";
        public const string ROIHeightInRoutineUnitKey = "ROIHeightInRoutineUnit";
        public const string StepSizeKey = "StepSize";
        public const string QualityThresholdKey = "QualityThreshold";
        public const string VSISettingModeKey = "VSISettingMode";
        public const string AvoidanceMoveKey = "AvoidanceMove";
        public const string AvoidanceMoveDistanceKey = "AvoidanceMoveDistance";

        /// <summary>
        /// These values are stored as plain int in AvoidanceMove; performExecution compares against
        /// them to decide whether the machine visits the avoidance point before the scan, after it,
        /// both times or not at all.
        /// </summary>
        public enum AvoidanceMoveTypeEnum
        {
            None = 0,
            Both = 1,
            Before = 2,
            After = 3
        }

        private WPFToolkitForm m_Dialog;

        /// <summary>
        /// Shared search state. backwardFindCopByID sets this to null and its callback fills it
        /// with the match, so the value only holds right after a search; insertCOPAbove also stores
        /// its newly created point cloud here.
        /// </summary>
        private IPointCloud pointCloudSearchingCommand = null;
        /// <summary>
        /// Filled by addCopNameList during findCOPIDList; the same list instance is returned to
        /// callers and is cleared by the next search.
        /// </summary>
        private List<string> searchResultantCopNameList = new List<string>();
        /// <summary>
        /// Name that backwardFindCopByIDCallback compares against; it is set just before each
        /// backward search.
        /// </summary>
        private string pointCloudSearchingName = string.Empty;
        /// <summary>
        /// Set by updateID when the ID changes in edit mode, and by
        /// refreshReferredPointCloudIfRequired after it copies test points; read there to decide
        /// whether the referenced point cloud gets updateCommand.
        /// </summary>
        private bool needToRefreshReferredPointCloud = false;
        /// <summary>
        /// Caches filled lazily by the two transform properties; null means the next get rebuilds
        /// the transform from the part program alignment.
        /// </summary>
        private ITransform cad2PartTransform = null;
        private ITransform machine2PartTransform = null;

        /// <summary>
        /// Target for MoveTo mode; moveTo sets it before executing the command and moveToExecution
        /// reads it.
        /// </summary>
        private Point3 moveToPosition = null;

        /// <summary>
        /// Reference COP ID as it was before the latest updateReferencedCOPID call;
        /// updateCOPReferencedFeature uses it to detach this command from the old point cloud.
        /// </summary>
        private string previousRefCOPName = string.Empty;

        /// <summary>
        /// Selects the path DoExecute takes. test and moveTo switch to Test or MoveTo only around
        /// their own ExecuteCommand call and set Normal again afterwards.
        /// </summary>
        private enum InternalExecutionMode
        {
            Normal,
            Test,
            MoveTo
        };

        private InternalExecutionMode executionMode = InternalExecutionMode.Normal;

        /// <summary>
        /// Parameter snapshot of the last test scan, and the internal point cloud the test scan
        /// fills. refreshReferredPointCloudIfRequired copies testCopFeature into the referenced
        /// point cloud while the snapshot still matches the command.
        /// </summary>
        private SurfaceScanParameters testParameters = null;
        private IPointCloud testCopFeature = null;

        /// <summary>
        /// Referenced point cloud whose graphics prepareTestData deleted while its points are shown
        /// through testCopFeature; refreshOriginalPointCloudCommand updates it and clears this
        /// field.
        /// </summary>
        private IPointCloud originalPointCloudCommand = null;

        /**********************
         * Construction
         **********************/
        public SurfaceScan(Guid instanceGuid, ICommandManager manager, string id) :
            base(m_StaticCreationGUID, instanceGuid, manager, id)
        {
            if (CommandManager.PartProgramManager.CurrentSettings != null)
            {
                ProductVisibleDataPath = Path.Combine(CommandManager.PartProgramManager.CurrentSettings.SystemVisibleDataPath, "SurfaceScan");
                ProductHiddenDataPath = Path.Combine(CommandManager.PartProgramManager.CurrentSettings.SystemHiddenDataPath, "SurfaceScan");
            }
            // The dialog gets a view model built over this instance, so UI actions call back into
            // the public methods of this class.
            m_Dialog = new global::SurfaceScan.Views.MainView.MainView(new global::SurfaceScan.Views.MainView.MainViewModel(this));
        }
        /// <summary>
        /// Runs the base step first, then replaces an empty TypeDescription loaded from storage. A
        /// value that is not a string, or is a non-empty string, is left as it is.
        /// </summary>
        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();

            // First revisions of this command have a bug that this variable is set to empty string.
            if (Get("TypeDescription") is string value && value.Length == 0) Set("TypeDescription", "SurfaceScanCommand");

            return;
        }
        /// <summary>
        /// Registers every stored value with its default. The property getters unbox with exact
        /// casts, so each key must keep the type given here: StepSize, VSISettingMode and
        /// AvoidanceMove are int; the other numbers are double; ReferenceCOPID is a string and
        /// CenterOfROI a Point3. Storing a double under StepSize, for example, would make its
        /// getter throw InvalidCastException. AvoidanceMove defaults to 1, which is Both in
        /// AvoidanceMoveTypeEnum, and Position defaults to 2500, inside the default bounds 20 to
        /// 4980.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();

            Set("TypeDescription", "SurfaceScan");

            // CenterOfROI
            Add(new Point3(0,0,0), new ToolkitMetaData(CenterOfROIKey, false, true, false, COORDS.COORDS_MODEL, COORDTYPE.COORDTYPE_AXIS));

            // CenterOfROI.X
            DictionaryAliasDelegate aliasDelegate = new DictionaryAliasDelegate(GetCenterOfROIX, SetCenterOfROIX);
            // The X, Y and Z entries hold no value of their own. They are aliases whose delegates
            // read and rewrite the stored CenterOfROI point, so each coordinate can be read or
            // written by its own key.
            Add(aliasDelegate, new ToolkitMetaData("CenterOfROIX", false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // CenterOfROI.Y
            aliasDelegate = new DictionaryAliasDelegate(GetCenterOfROIY, SetCenterOfROIY);
            Add(aliasDelegate, new ToolkitMetaData("CenterOfROIY", false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // CenterOfROI.Z
            aliasDelegate = new DictionaryAliasDelegate(GetCenterOfROIZ, SetCenterOfROIZ);
            Add(aliasDelegate, new ToolkitMetaData("CenterOfROIZ", false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // Intensity
            Add(50.0, ToolkitFactory.GetInstance().CreateIMetaData(IntensityKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // UpperBound
            Add(4980.0, ToolkitFactory.GetInstance().CreateIMetaData(UpperBoundKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // LowerBound
            Add(20.0, ToolkitFactory.GetInstance().CreateIMetaData(LowerBoundKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // Position
            Add(2500.0, ToolkitFactory.GetInstance().CreateIMetaData(CurrentPositionKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // StepSize
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(StepSizeKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // ROIWidthInRoutineUnit
            Add(0.91, ToolkitFactory.GetInstance().CreateIMetaData(ROIWidthInRoutineUnitKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // ROIHeightInRoutineUnit
            Add(0.58, ToolkitFactory.GetInstance().CreateIMetaData(ROIHeightInRoutineUnitKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // QualityThreshold
            Add(0.0, ToolkitFactory.GetInstance().CreateIMetaData(QualityThresholdKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // VSISettingMode
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(VSISettingModeKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // Reference Cop ID
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(ReferenceCOPIDKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // AvoidanceMove
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(AvoidanceMoveKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));

            // AvoidanceMoveDistance
            Add(10.0, ToolkitFactory.GetInstance().CreateIMetaData(AvoidanceMoveDistanceKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.COORDTYPE_NONE));
        }

        public static Guid StaticCreationGUID => m_StaticCreationGUID;

        /**********************
         * Properties
         **********************/
        public static string TypeDescriptionStr => global::SurfaceScan.Properties.Resources.SurfaceScanCommandDescription;

        public static string MenuName => global::SurfaceScan.Properties.Resources.SurfaceScanCommandMenuName;

        /// <summary>
        /// These are SurfaceScan subfolders of the system visible and hidden data paths; both stay
        /// null when the constructor finds no current settings.
        /// </summary>
        public string ProductVisibleDataPath { get; set; }

        public string ProductHiddenDataPath { get; set; }

        /// <summary>
        /// Backed by the CenterOfROI key; the CenterOfROIX, CenterOfROIY and CenterOfROIZ aliases
        /// edit the same point through Get and Set.
        /// </summary>
        public Point3 CenterOfROI
        {
            get { return (Point3)Get(CenterOfROIKey); }
            set { Set(CenterOfROIKey, value); }
        }

        public string ReferenceCOPID
        {
            get { return (string)Get(ReferenceCOPIDKey); }
            set { Set(ReferenceCOPIDKey, value); }
        }

        public double Intensity
        {
            get { return (double)Get(IntensityKey); }
            set { Set(IntensityKey, value); }
        }

        /// <summary>
        /// UpperBound and LowerBound are always passed as a pair to TopographySetScanRange and
        /// TopographyMeasure; driveSensorToLowerBoundWhenNecessary also compares the sensor
        /// position against LowerBound.
        /// </summary>
        public double UpperBound
        {
            get { return (double)Get(UpperBoundKey); }
            set { Set(UpperBoundKey, value); }
        }

        public double LowerBound
        {
            get { return (double)Get(LowerBoundKey); }
            set { Set(LowerBoundKey, value); }
        }

        /// <summary>
        /// Position is pushed to the sensor by setParametersToTopoSensor and read back by
        /// readParametersFromTopoSensor; the scan path does not pass it to TopographyMeasure.
        /// </summary>
        public double Position
        {
            get { return (double)Get(CurrentPositionKey); }
            set { Set(CurrentPositionKey, value); }
        }

        /// <summary>
        /// The getter reports the width the sensor can actually use. It converts the stored width
        /// to pixels, rounds it down to a multiple of the sensor's ROI X increment, converts back
        /// to part program units and caps the result at the field-of-view width. The setter stores
        /// the raw value, so stored and reported widths can differ until normalExecution writes the
        /// reported value back.
        /// </summary>
        public double ROIWidthInRoutineUnit
        {
            get
            {
                // This stored value is returned unchanged when no topography sensor is found or
                // when any sensor call throws; a thrown exception only produces a debug message.
                double value = (double)Get(ROIWidthInRoutineUnitKey);
                try
                {
                    // Takes the active sensor first; when there is none, takes the sensor the part
                    // program assigns to this command, provided it is a topography sensor.
                    ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
                    if (sensor != null)
                    {
                        // Math.Round gives whole pixels, then integer division and multiplication
                        // by the increment round down to a multiple of it. Example: 0.91 / 0.001
                        // gives 910 pixels; 910 / 4 gives 227; 227 * 4 gives 908 pixels, which is
                        // 0.908 in part program units.
                        value = (int)Math.Round(value / sensor.PixelSizeXInPartProgramUnit) / sensor.ROIXIncrementInPixel * sensor.ROIXIncrementInPixel * sensor.PixelSizeXInPartProgramUnit;
                        // When ROI width is larger than FOV value, set it to FOV value.
                        if (value > sensor.FOVSizeXInPartProgramUnit)
                        {
                            value = sensor.FOVSizeXInPartProgramUnit;
                        }
                    }
                }
                catch (Exception ex)
                {
                    sendDebugMessage("SurfaceScan: ERROR - " + ex.Message);
                }
                return value;
            }
            set { Set(ROIWidthInRoutineUnitKey, value); }
        }

        /// <summary>
        /// Same snapping and field-of-view clamping as the width, using the Y pixel size, the ROI Y
        /// increment and the field-of-view height.
        /// </summary>
        public double ROIHeightInRoutineUnit
        {
            get
            {
                double value = (double)Get(ROIHeightInRoutineUnitKey);
                try
                {
                    ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
                    if (sensor != null)
                    {
                        value = (int)Math.Round(value / sensor.PixelSizeYInPartProgramUnit) / sensor.ROIYIncrementInPixel * sensor.ROIYIncrementInPixel * sensor.PixelSizeYInPartProgramUnit;
                        // When ROI height is larger than FOV value, set it to FOV value.
                        if (value > sensor.FOVSizeYInPartProgramUnit)
                        {
                            value = sensor.FOVSizeYInPartProgramUnit;
                        }
                    }
                }
                catch (Exception ex)
                {
                    sendDebugMessage("SurfaceScan: ERROR - " + ex.Message);
                }
                return value;
            }
            set { Set(ROIHeightInRoutineUnitKey, value); }
        }

        public int StepSize
        {
            get { return (int)Get(StepSizeKey); }
            set { Set(StepSizeKey, value); }
        }

        public double QualityThreshold
        {
            get { return (double)Get(QualityThresholdKey); }
            set { Set(QualityThresholdKey, value); }
        }

        public int VSISettingMode
        {
            get { return (int)Get(VSISettingModeKey); }
            set { Set(VSISettingModeKey, value); }
        }

        /// <summary>
        /// Holds an AvoidanceMoveTypeEnum value as an int. performExecution moves only for Both,
        /// Before or After, so any other number behaves like None.
        /// </summary>
        public int AvoidanceMove {
            get { return (int)Get(AvoidanceMoveKey); }
            set { Set(AvoidanceMoveKey, value); }
        }


        /// <summary>
        /// Distance from the ROI center to the avoidance point, measured in part coordinates along
        /// the sensor tip direction.
        /// </summary>
        public double AvoidanceMoveDistance
        {
            get { return (double)Get(AvoidanceMoveDistanceKey); }
            set { Set(AvoidanceMoveDistanceKey, value); }
        }

        /// <summary>
        /// Alignment used to turn machine vectors into part vectors. performExecution sets it
        /// through getAlignmentsFromPartProgram; the test and move paths use whatever value it last
        /// had, and adjustMovePointPerROIOffsetIncrements skips the transform when it is null.
        /// </summary>
        public IAlignment CurrentAlignment { get; set; }

        internal object GetCenterOfROIX()
        {
            Point3 center = (Point3)Get(CenterOfROIKey);
            return center.X;
        }

        /// <summary>
        /// Only a boxed double is accepted; an int or any other type is ignored and leaves the
        /// point unchanged. The Y and Z setters below follow the same rule. The changed point is
        /// written back through Set.
        /// </summary>
        internal void SetCenterOfROIX(object i_Object)
        {
            if (i_Object is double x)
            {
                Point3 center = (Point3)Get(CenterOfROIKey);
                center.X = x;
                Set(CenterOfROIKey, center);
            }
        }

        internal object GetCenterOfROIY()
        {
            Point3 center = (Point3)Get(CenterOfROIKey);
            return center.Y;
        }

        internal void SetCenterOfROIY(object i_Object)
        {
            if (i_Object is double y)
            {
                Point3 center = (Point3)Get(CenterOfROIKey);
                center.Y = y;
                Set(CenterOfROIKey, center);
            }
        }

        internal object GetCenterOfROIZ()
        {
            Point3 center = (Point3)Get(CenterOfROIKey);
            return center.Z;
        }

        internal void SetCenterOfROIZ(object i_Object)
        {
            if (i_Object is double z)
            {
                Point3 center = (Point3)Get(CenterOfROIKey);
                center.Z = z;
                Set(CenterOfROIKey, center);
            }
        }

        /**********************
         * Interface IExecute 
         **********************
         * Provides execution instructions */
        public void DoBeforeExecute()
        {
        }

        /// <summary>
        /// The checks run in a fixed order. Manual mode shows the DCC warning for the current mode
        /// and stops; then a lost controller or camera connection shows an error and stops; only
        /// after both does executionMode pick the path. The errors appear only when the execution
        /// manager can show dialogs.
        /// </summary>
        public void DoExecute(IExecutionManager executionManager)
        {
            if (CommandManager.PartProgramManager.CurrentSettings.ManualMode)
            {
                if (executionManager is IExecuteDialog executeDialog)
                {
                    executeDialog.ShowError(getDCCModeRequiredWarningMessage(executionMode));
                }
                return;
            }

            if (isCommunicationWithControllorLost())
            {
                if (executionManager is IExecuteDialog executeDialog2)
                {
                    executeDialog2.ShowError(global::SurfaceScan.Properties.Resources.NoCommunicationWithController);
                }
                return;
            }

            switch (executionMode)
            {
                case InternalExecutionMode.MoveTo:
                    moveToExecution(executionManager);
                    break;
                case InternalExecutionMode.Test:
                    testExecution(executionManager);
                    break;
                default:
                    normalExecution(executionManager);
                    break;
            }
        }

        public void DoAfterExecute()
        {
        }

        /// <summary>
        /// Returns true when the sensor is inactive or the live camera is off. When the sensor or
        /// the live image view manager is missing it throws instead, and that exception leaves
        /// DoExecute uncaught.
        /// </summary>
        public bool isCommunicationWithControllorLost()
        {
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            ILiveImageViewManager liveImageViewManager = CommandManager.PartProgramManager.LiveImageViewManager;

            if (sensor == null || liveImageViewManager == null) throw new Exception(string.Format("ERROR: Topography sensor is null!"));

            if (!sensor.Active || !liveImageViewManager.isCameraActive())
            {
                return true;
            }
            return false;
        }

        /**********************
         * Interface IWPFDialog
         **********************/
        public WPFToolkitForm Dialog => m_Dialog;

        /**********************
         * Interface ICommandTemplate 
         **********************/
        public string Template => "SurfaceScan.xml";

        /**********************
         * Interface IProbeTypeSupport 
         **********************/
        public int SupportedProbeTypes => PCDMISProbeTypes.PT_NONCONTACT_TOPOGRAPHY;


        /**********************
         * Transformations
         **********************/
        public ITransform CADToPartTransform
        {
            // Built once, on first read. It starts as a default Transform and is replaced by one
            // built from the CADToPart data of the alignment that GetAlignment(null) returns, if
            // there is one. Assigning null through the setter makes the next read rebuild it.
            get
            {
                if (cad2PartTransform == null)
                {
                    cad2PartTransform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        cad2PartTransform = new Transform(alignment.CADToPart.Data);
                    }
                }
                return cad2PartTransform;
            }

            set { cad2PartTransform = value; }
        }

        public ITransform MachineToPartTransform
        {
            // Same lazy rule as CADToPartTransform, built from the MachineToPart data of the same
            // alignment.
            get
            {
                if (machine2PartTransform == null)
                {
                    machine2PartTransform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        machine2PartTransform = new Transform(alignment.MachineToPart.Data);
                    }
                }
                return machine2PartTransform;
            }

            set { machine2PartTransform = value; }
        }

        /// <summary>
        /// Accepts any schema value of 7101 or higher.
        /// </summary>
        public bool IsSchemaSupported(long schema)
        {
            return 7101 <= schema;
        }

        /**********************
         * UI behavior methods
         **********************/
        private string getDCCModeRequiredWarningMessage(InternalExecutionMode mode)
        {
            switch (mode)
            {
                case InternalExecutionMode.MoveTo:
                    return global::SurfaceScan.Properties.Resources.MoveToDCCModeRequiredWarning;
                case InternalExecutionMode.Test:
                    return global::SurfaceScan.Properties.Resources.TestDCCModeRequiredWarning;
                default:
                    return global::SurfaceScan.Properties.Resources.ExecutionDCCModeRequiredWarning;
            }
        }

        /// <summary>
        /// Runs only after test has created testParameters. It scans into testCopFeature, which
        /// prepareTestData creates, and unlike the normal path it does no avoidance moves,
        /// alignment lookup or lower-bound drive.
        /// </summary>
        private void testExecution(IExecutionManager executionManager)
        {
            if (testParameters != null)
            {
                executeScan(executionManager,
                    testParameters.CenterOfROI,
                    testParameters.Intensity,
                    testParameters.LowerBound,
                    testParameters.UpperBound,
                    testParameters.ROIWidthInRoutineUnit,
                    testParameters.ROIHeightInRoutineUnit,
                    (uint)testParameters.StepSize,
                    testParameters.QualityThreshold,
                    (uint)testParameters.VSISettingMode,
                    testCopFeature);
            }
        }

        /// <summary>
        /// Uses the command's snapped ROI size for the offset correction. Any exception becomes a
        /// debug message and is not rethrown.
        /// </summary>
        private void moveToExecution(IExecutionManager executionManager)
        {
            try
            {
                moveToPoint(executionManager, moveToPosition, ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
            }
            catch (Exception ex)
            {
                sendDebugMessage("SurfaceScan: ERROR - " + ex.Message);
            }
        }
        
        private void normalExecution(IExecutionManager executionManager)
        {
            // Look up the part program for the point cloud with the referenced ID.
            IPointCloud targetPointCloud = backwardFindCopByID(ReferenceCOPID);

            // When the referenced point cloud is missing nothing moves, and the error is shown
            // only if the execution manager can show dialogs.
            if (targetPointCloud == null)
            {
                if (executionManager is IExecuteDialog executeDialog)
                {
                    executeDialog.ShowError(global::SurfaceScan.Properties.Resources.PointCloudIsMissing);
                }
                return;
            }

            // Reading each size and assigning it back stores the snapped and clamped value, so the
            // stored size equals what goes to the sensor. For example, a stored width of 0.91 with
            // 0.001 pixels and an increment of 4 becomes 0.908.
            ROIWidthInRoutineUnit = ROIWidthInRoutineUnit;
            ROIHeightInRoutineUnit = ROIHeightInRoutineUnit;

            performExecution(executionManager,
                CenterOfROI,
                Intensity,
                LowerBound,
                UpperBound,
                ROIWidthInRoutineUnit,
                ROIHeightInRoutineUnit,
                (uint)StepSize,
                QualityThreshold,
                (uint)VSISettingMode,
                targetPointCloud,
                AvoidanceMove,
                AvoidanceMoveDistance);
        }

        /// <summary>
        /// Order: drive the sensor into range if needed, look up the alignment, compute the
        /// avoidance point, make the optional move before the scan, scan, then make the optional
        /// move after it. A missing sensor or alignment throws before the machine moves.
        /// </summary>
        private void performExecution(
            IExecutionManager executionManager,
            Point3 centerOfROI,
            double intensity,
            double lowerBound,
            double upperBound,
            double roiWidthInRoutineUnit,
            double roiHeightInRoutineUnit,
            uint stepSize,
            double qualityThreshold,
            uint vsiSetting,
            IPointCloud cop,
            int avoidanveMove,
            double avoidanceMoveDistance)
        {
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor == null) throw new Exception(string.Format("ERROR: Topography sensor is null!"));

            // Runs before the alignment lookup and uses the command's own LowerBound and
            // UpperBound, not the parameters passed in.
            driveSensorToLowerBoundWhenNecessary(executionManager, sensor);
            getAlignmentsFromPartProgram();
            if (CurrentAlignment == null) throw new Exception(string.Format("ERROR: Current alignment is null!"));

            // The tip orientation is a machine vector; converting it to part coordinates gives the
            // direction in which the avoidance point lies from the ROI center.
            Point3 sensorVector = sensor.ActiveTip.TipOrientation;
            CurrentAlignment.TransformMachineToPart(CytaVik.Toolkit.MathTools.Transform.TransformOptions.TT_MACHINE_VECTOR, sensorVector, ref sensorVector);

            // Example: center (10, 20, 30), distance 10 and part vector (0, 0, 1) give the
            // avoidance point (10, 20, 40).
            Point3 avoidanceMovePoint = new Point3(
                centerOfROI.X + avoidanceMoveDistance * sensorVector.I,
                centerOfROI.Y + avoidanceMoveDistance * sensorVector.J,
                centerOfROI.Z + avoidanceMoveDistance * sensorVector.K
            );

            if (avoidanveMove == (int)AvoidanceMoveTypeEnum.Both || avoidanveMove == (int)AvoidanceMoveTypeEnum.Before)
            {
                // The avoidance point also goes through moveToPoint, so it receives the same ROI
                // offset correction as the scan position.
                moveToPoint(executionManager, avoidanceMovePoint, roiWidthInRoutineUnit, roiHeightInRoutineUnit);
            }

            // executeScan catches its own errors, so the move after the scan still runs when the
            // scan fails.
            executeScan(executionManager,
                centerOfROI,
                intensity,
                lowerBound,
                upperBound,
                roiWidthInRoutineUnit,
                roiHeightInRoutineUnit,
                stepSize,
                qualityThreshold,
                vsiSetting,
                cop);

            if (avoidanveMove == (int)AvoidanceMoveTypeEnum.Both || avoidanveMove == (int)AvoidanceMoveTypeEnum.After)
            {
                moveToPoint(executionManager, avoidanceMovePoint, roiWidthInRoutineUnit, roiHeightInRoutineUnit);
            }
        }

        /// <summary>
        /// Clears the target, moves to the ROI center, runs the synchronous measurement and updates
        /// the status bar. No exception leaves this method.
        /// </summary>
        private void executeScan(IExecutionManager executionManager,
            Point3 centerOfROI,
            double intensity,
            double lowerBound,
            double upperBound,
            double roiWidthInRoutineUnit,
            double roiHeightInRoutineUnit,
            uint stepSize,
            double qualityThreshold,
            uint vsiSetting,
            IPointCloud cop)
        {
            try
            {
                bool measurementData = true;
                bool toleranceData = false;
                // Clears old measurement data in the target but keeps its tolerance data; the hits
                // counter is set to 0 here and again after the scan.
                cop.purgeScanData(this, measurementData, toleranceData);
                updatePcdmisStatusBarHitsMessage(0);

                // Passes testPosition as true for the move to the ROI center, unlike the avoidance
                // moves.
                moveToPoint(executionManager, centerOfROI, roiWidthInRoutineUnit, roiHeightInRoutineUnit, true);

                updatePcdmisStatusBarMessage(string.Format(global::SurfaceScan.Properties.Resources.MeasuringSurface, ID));

                sendDebugMessage("SurfaceScan: Begin surface scan...");
                sendDebugMessage(string.Format("SurfaceScan: Measurement parameters: intensity = {0}, lowerBound = {1},", intensity, lowerBound)
                    + string.Format(" upperBound = {0}, roiWidthInRoutineUnit = {1}, roiHeightInRoutineUnit = {2}, stepSizeMultiplier = {3},", upperBound, roiWidthInRoutineUnit, roiHeightInRoutineUnit, stepSize)
                    + string.Format(" qualityThreshold = {0}, VISModeSetting = {1}, pointCloudId = {2}", qualityThreshold, vsiSetting, cop.ID));

                // This function runs synchronously
                // => Wait until all objects to execute.
                ((ITopographyMeasure)executionManager).TopographyMeasure(intensity,
                    lowerBound,
                    upperBound,
                    roiWidthInRoutineUnit,
                    roiHeightInRoutineUnit,
                    stepSize,
                    qualityThreshold,
                    vsiSetting,
                    cop,
                    this);
                executionManager.WaitForAllObjectsToExecute();

                sendDebugMessage("SurfaceScan: End surface scan.");
                updatePcdmisStatusBarMessage("");

                updatePcdmisStatusBarHitsMessage(0);
            }
            catch (Exception ex)
            {
                // Errors from the purge, the move or the measurement all arrive here. They go to
                // the status bar and the debug message and are not rethrown, so callers carry on
                // as if the scan had returned.
                updatePcdmisStatusBarMessage(string.Format(global::SurfaceScan.Properties.Resources.FailedToMeasureSurface, ID) + " - " + ex.Message);
                sendDebugMessage("SurfaceScan: ERROR - " + ex.Message);
            }
        }

        /// <summary>
        /// Does nothing when no topography sensor is found. Otherwise it stores the given ROI and
        /// avoidance settings together with the sensor state as testParameters.
        /// </summary>
        public void test(
            Point3 centerOfROI,
            double roiWidthInRoutineUnit,
            double roiHeightInRoutineUnit,
            int avoidanceMove,
            double avoidanceMoveDistance)
        {
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor != null)
            {
                // DoExecute reads executionMode, so Test is set before ExecuteCommand and Normal
                // is set again right after it.
                executionMode = InternalExecutionMode.Test;
                testParameters = new SurfaceScanParameters(
                    sensor,
                    centerOfROI,
                    roiWidthInRoutineUnit,
                    roiHeightInRoutineUnit,
                    CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision,
                    avoidanceMove,
                    avoidanceMoveDistance);
                CommandManager.PartProgramManager.ExecutionManager.ExecuteCommand(this);
                // After the run, the graphics of the point cloud that prepareTestData stored are
                // deleted again.
                if (originalPointCloudCommand != null)
                {
                    originalPointCloudCommand.deleteGraphElement();
                }
                executionMode = InternalExecutionMode.Normal;
            }
        }

        /// <summary>
        /// Same pattern as test, with MoveTo mode; unlike test, it switches mode without first
        /// looking for a sensor.
        /// </summary>
        public void moveTo(Point3 centerOfROI)
        {
            executionMode = InternalExecutionMode.MoveTo;
            moveToPosition = centerOfROI;
            CommandManager.PartProgramManager.ExecutionManager.ExecuteCommand(this);
            if (originalPointCloudCommand != null)
            {
                originalPointCloudCommand.deleteGraphElement();
            }
            executionMode = InternalExecutionMode.Normal;
        }

        /// <summary>
        /// Moves the target so that the ROI the sensor actually places is centred on the point. It
        /// snaps the ROI size and its offset inside the field of view to the sensor's pixel
        /// increments, finds how far the ROI center then lies from the FOV center, and subtracts
        /// that distance along the ROI X and Y vectors. Without a topography sensor the point is
        /// returned unchanged.
        /// </summary>
        private Point3 adjustMovePointPerROIOffsetIncrements(Point3 point, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit)
        {
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor != null)
            {
                double pixelSizeXInPartProgramUnit = sensor.PixelSizeXInPartProgramUnit;
                double pixelSizeYInPartProgramUnit = sensor.PixelSizeYInPartProgramUnit;

                // Same rounding and round-down to increments as the ROI size properties, repeated
                // here because callers pass raw sizes.
                int roiWidthInPixel = (int)Math.Round(roiWidthInRoutineUnit / pixelSizeXInPartProgramUnit);
                int roiHeightInPixel = (int)Math.Round(roiHeightInRoutineUnit / pixelSizeYInPartProgramUnit);
                roiWidthInPixel = roiWidthInPixel / sensor.ROIXIncrementInPixel * sensor.ROIXIncrementInPixel;
                roiHeightInPixel = roiHeightInPixel / sensor.ROIYIncrementInPixel * sensor.ROIYIncrementInPixel;

                int fovWidthInPixel = (int)Math.Round(sensor.FOVSizeXInPartProgramUnit / pixelSizeXInPartProgramUnit);
                int fovHeightInPixel = (int)Math.Round(sensor.FOVSizeYInPartProgramUnit / pixelSizeYInPartProgramUnit);

                // The ROI is centred in the FOV and its offset is then rounded down to the offset
                // increment. Example: FOV 1000 pixels, ROI 908 pixels, increment 8: (1000 - 908) /
                // 2 is 46, which rounds down to 40.
                int offsetXInPixel = (fovWidthInPixel - roiWidthInPixel) / 2 / sensor.ROIOffsetXIncrementInPixel * sensor.ROIOffsetXIncrementInPixel;
                int offsetYInPixel = (fovHeightInPixel - roiHeightInPixel) / 2;
                offsetYInPixel = offsetYInPixel / sensor.ROIOffsetYIncrementInPixel * sensor.ROIOffsetYIncrementInPixel;

                double roiWidth = roiWidthInPixel * sensor.PixelSizeXInPartProgramUnit;
                double roiHeight = roiHeightInPixel * sensor.PixelSizeYInPartProgramUnit;

                double offsetX = offsetXInPixel * sensor.PixelSizeXInPartProgramUnit;
                double offsetY = offsetYInPixel * sensor.PixelSizeYInPartProgramUnit;

                // Offset of the ROI center from the FOV center. Continuing the example with 0.001
                // pixels: 0.040 + 0.454 - 0.5 = -0.006, so the point shifts 0.006 along the ROI X
                // vector.
                double relativeOffsetX = offsetX + roiWidth / 2 - sensor.FOVSizeXInPartProgramUnit / 2;
                double relativeOffsetY = offsetY + roiHeight / 2 - sensor.FOVSizeYInPartProgramUnit / 2;

                Point3 roiXVector = sensor.ROIXVector;
                Point3 roiYVector = sensor.ROIYVector;

                // The sensor's ROI vectors are machine vectors; without a current alignment they
                // are used as they are.
                if (CurrentAlignment != null)
                {
                    CurrentAlignment.TransformMachineToPart(CytaVik.Toolkit.MathTools.Transform.TransformOptions.TT_MACHINE_VECTOR, roiXVector, ref roiXVector);
                    CurrentAlignment.TransformMachineToPart(CytaVik.Toolkit.MathTools.Transform.TransformOptions.TT_MACHINE_VECTOR, roiYVector, ref roiYVector);
                }
                point = point - roiXVector * relativeOffsetX - roiYVector * relativeOffsetY;
            }
            return point;
        }

        /// <summary>
        /// Every machine move in this command goes through here, so the offset correction always
        /// applies. The call blocks until all queued objects have executed.
        /// </summary>
        private void moveToPoint(IExecutionManager executionManager, Point3 point, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit, bool testPosition = false)
        {
            // Adjust ROI center for FOV Offset increments
            Point3 moveTo = adjustMovePointPerROIOffsetIncrements(point, roiWidthInRoutineUnit, roiHeightInRoutineUnit);

            sendDebugMessage(string.Format("SurfaceScan: Moving machine to: {0}, {1}, {2}, testPosition = {3}", moveTo.X, moveTo.Y, moveTo.Z, testPosition));
            // This function runs synchronously
            // => Wait until all objects to execute.
            ((IMoveMachine)executionManager).MoveMachine(moveTo, executionManager.MoveSpeed, testPosition);
            executionManager.WaitForAllObjectsToExecute();
        }

        /// <summary>
        /// Only acts when the sensor sits below the lower bound; it then sets the scan range to the
        /// command's bounds, and the debug message reports this as driving the sensor to the lower
        /// bound.
        /// </summary>
        private void driveSensorToLowerBoundWhenNecessary(IExecutionManager executionManager, ITopographySensor topoSensor)
        {
            double sensorCurrentPosition = topoSensor.position;
            double lowerBound = LowerBound;

            if (sensorCurrentPosition < lowerBound)
            {
                sendDebugMessage(string.Format("SurfaceScan: Current position: {0} is lower than lower bound position:{1}. Driving sensor to the lower bound position.", sensorCurrentPosition, lowerBound));
                ((ITopographyOperation)executionManager).TopographySetScanRange(lowerBound, UpperBound);
            }
        }

        /// <summary>
        /// Uses the current command when it is a valid alignment. Otherwise it searches backward
        /// from the current command with getAlignment. If nothing is found, CurrentAlignment keeps
        /// its earlier value.
        /// </summary>
        public void getAlignmentsFromPartProgram()
        {
            IAlignment alignmentCmd = CommandManager.PartProgramManager.CurrentCommand as IAlignment;
            if (alignmentCmd != null && alignmentCmd.IsValid)
            {
                CurrentAlignment = alignmentCmd;
            }
            else
            {
                CommandManager.PartProgramManager.FindCommandBefore(getAlignment, CommandManager.PartProgramManager.CurrentCommand);
            }
        }

        /// <summary>
        /// Returns false when there are no current settings.
        /// </summary>
        public bool isPartProgramInUnitInch()
        {
            bool isInch = false;
            if (CommandManager?.PartProgramManager?.CurrentSettings != null)
            {
                isInch = CommandManager.PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.UNITS_INCH;
            }
            return isInch;
        }

        /// <summary>
        /// Returns true as soon as FindCommandBefore calls the callback for any command before this
        /// one; the callback stops the search at that first command.
        /// </summary>
        public bool isInEditMode()
        {
            bool isEdit = false;
            CommandManager.PartProgramManager.FindCommandBefore(
                (cmd) => { isEdit = true; return false; }, // Setting to true then stop searching. 
                this);

            return isEdit;
        }

        //-----------------------------------------------
        // Support Method of PointCloud Selector
        //  -- to get all the COP commands avalible --
        //-----------------------------------------------
        public List<string> findCOPIDList(bool upFromRef)
        {
            // Returns null when there is no command manager or part program manager; otherwise
            // clears the shared list and fills it again.
            if (CommandManager == null || CommandManager.PartProgramManager == null)
            {
                return null;
            }
            searchResultantCopNameList.Clear();

            if (upFromRef)
            {
                // A backward search collects the nearest names first, so reversing the list gives
                // them in top-to-bottom program order.
                CommandManager.PartProgramManager.FindCommandBack(addCopNameList, CommandManager.PartProgramManager.CurrentCommand, true);
                searchResultantCopNameList.Reverse();
            }
            else
            {
                // The forward search starts at the current command and keeps the order in which
                // names are found.
                CommandManager.PartProgramManager.FindCommandForward(addCopNameList, CommandManager.PartProgramManager.CurrentCommand, true);
            }

            return searchResultantCopNameList;
        }

        public bool insertCOPAbove(string newID)
        {
            // The new point cloud is also left in pointCloudSearchingCommand until the next
            // backward search replaces it.
            pointCloudSearchingCommand =
                (IPointCloud)((IPCDMISCommandManager)CommandManager).CreatePCDMISCommandEx(2001, false); // Point cloud
            pointCloudSearchingCommand.setID(newID);

            // In edit mode the new command goes directly before this one and the insertion point
            // moves past this command. Otherwise it follows the current command, and nothing is
            // inserted when there is no current command. The method returns true in every case.
            if (isInEditMode())
            {
                CommandManager.PartProgramManager.InsertBefore(pointCloudSearchingCommand, this);
                CommandManager.PartProgramManager.setInsertionPointAfter(this);
            }
            else
            {
                IToolkitCommand curCommand = CommandManager.PartProgramManager.CurrentCommand;
                if (curCommand != null)
                {
                    CommandManager.PartProgramManager.InsertAfter(pointCloudSearchingCommand, curCommand);
                }
            }
            return true;
        }

        public bool insertMoveClearancePlaneAbove()
        {
            IToolkitCommand moveClearPlaneCmd =
                ((IPCDMISCommandManager)CommandManager).CreatePCDMISCommandEx(151, false); // Move clearance plane

            // Same placement rules and the same unconditional true as insertCOPAbove.
            if (isInEditMode())
            {
                CommandManager.PartProgramManager.InsertBefore(moveClearPlaneCmd, this);
                CommandManager.PartProgramManager.setInsertionPointAfter(this);
            }
            else
            {
                IToolkitCommand curCommand = CommandManager.PartProgramManager.CurrentCommand;
                if (curCommand != null)
                {
                    CommandManager.PartProgramManager.InsertAfter(moveClearPlaneCmd, curCommand);
                }
            }
            return true;
        }


        public bool doesMoveClearPlaneExist()
        {
            // In edit mode only the command directly before this one is checked, because the
            // callback stops after the first command; otherwise only the current command is
            // checked.
            if (isInEditMode())
            {
                bool moveClearPlaneExist = false;
                CommandManager.PartProgramManager.FindCommandBefore(
                    (cmd) =>
                    {
                        if (cmd is IMoveClearancePlane)
                        {
                            moveClearPlaneExist = true;
                        }
                        return false; // Return false to stop searching.
                    }, this);

                return moveClearPlaneExist;
            }
            else
            {
                return CommandManager.PartProgramManager.CurrentCommand is IMoveClearancePlane;
            }
        }

        /// <summary>
        /// Outside edit mode the ID is always replaced. In edit mode the refresh flag is set only
        /// when the new ID differs, by a case-sensitive comparison, from the old one.
        /// </summary>
        public void updateID(string newID)
        {
            this.needToRefreshReferredPointCloud = false;
            if (!isInEditMode())
            {
                this.ID = newID;
                return;
            }
            if (String.Compare(this.ID, newID) != 0)
            {
                this.ID = newID;
                needToRefreshReferredPointCloud = true;
            }
        }

        public void refreshReferredPointCloudIfRequired(bool parameterChanged, bool wasInEditMode)
        {
            // Runs first because it clears needToRefreshReferredPointCloud unless the command was
            // in edit mode and its reference name is unchanged; a flag set by updateID survives
            // only in that case.
            bool refPointCloudChanged = updateCOPReferencedFeature(wasInEditMode);
            IPointCloud targetPointCloud = backwardFindCopByID(ReferenceCOPID);
            if (targetPointCloud != null)
            {
                // When parameters changed in edit mode with the same reference, old measurement
                // and tolerance data are both removed from the target.
                if (parameterChanged && wasInEditMode && !refPointCloudChanged)
                {
                    bool measurementData = true;
                    bool toleranceData = true;
                    // purge scan points from Target Point Cloud
                    targetPointCloud.purgeScanData(this, measurementData, toleranceData);
                }
                if (testCopFeature != null && testParameters != null)
                {
                    // When a fresh SurfaceScanParameters built from this command compares equal by
                    // == to testParameters, the test points are copied into the target and a
                    // refresh is requested.
                    if (new SurfaceScanParameters(this) == testParameters)
                    {
                        targetPointCloud.purgeScanData(this, true, false);
                        targetPointCloud.copyPointsFrom(this, testCopFeature);
                        needToRefreshReferredPointCloud = true;
                    }
                }

                // Set here, or kept from updateID, this flag makes the referenced point cloud
                // update its command.
                if (needToRefreshReferredPointCloud)
                {
                    targetPointCloud.updateCommand(true, true);
                }
            }
        }

        public void updateReferencedCOPID(string newCopID)
        {
            // Keeps the old name so that updateCOPReferencedFeature can detach this command from
            // the previous point cloud.
            previousRefCOPName = ReferenceCOPID;
            ReferenceCOPID = newCopID;
        }

        public bool doesCopExistDownwards(string copID)
        {
            // The match ignores case, unlike backwardFindCopByIDCallback, and the search runs
            // forward from the current command.
            return findCOPIDList(false).Exists(s => s.Equals(copID, StringComparison.OrdinalIgnoreCase));
        }

        public bool isAnySensorParameterChanged()
        {
            // Returns false when no topography sensor is found; otherwise it compares a snapshot
            // of this command's settings with the sensor's current settings.
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor != null)
            {
                SurfaceScanParameters localParams = new SurfaceScanParameters(this);
                return !localParams.isSensorParametersEqual(sensor);
            }
            return false;
        }

        /// <summary>
        /// Copies the sensor settings into the command, the inverse of setParametersToTopoSensor;
        /// StepSize and VSISettingMode are stored as int to match their registered types.
        /// </summary>
        public void readParametersFromTopoSensor()
        {
            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor != null)
            {
                Intensity = sensor.intensity;
                Position = sensor.position;
                UpperBound = sensor.upperBound;
                LowerBound = sensor.lowerBound;
                StepSize = (int)sensor.stepSize;
                QualityThreshold = sensor.qualityThreshold;
                VSISettingMode = (int)sensor.VSISettingMode;
            }
        }

        /// <summary>
        /// Sends each stored value to the sensor through the execution manager: intensity first,
        /// then scan range, position, step size, quality threshold and VSI mode.
        /// </summary>
        public void setParametersToTopoSensor()
        {
            var topoSensor = (ITopographyOperation)CommandManager.PartProgramManager.ExecutionManager;

            if (topoSensor != null)
            {
                topoSensor.TopographySetIntensity(Intensity);
                topoSensor.TopographySetScanRange(LowerBound, UpperBound);
                topoSensor.TopographySetPosition(Position);
                topoSensor.TopographySetStepSize((uint)StepSize);
                topoSensor.TopographySetQualityThreshold(QualityThreshold);
                topoSensor.TopographySetVSISettingMode((uint)VSISettingMode);
            }
        }

        /// <summary>
        /// Removes only measurement data from the test point cloud and deletes its graphics. The
        /// object itself stays, so createTestCopFeatureIfNecessary reuses it later.
        /// </summary>
        public void clearTestData()
        {
            if (testCopFeature != null)
            {
                testCopFeature.purgeScanData(this, true, false);
                testCopFeature.deleteGraphElement();
            }
            testParameters = null;
        }

        /// <summary>
        /// Shows the referenced point cloud's points through the internal test point cloud and
        /// deletes the original's graphics, remembering it for refreshOriginalPointCloudCommand.
        /// The parameter snapshot is taken only when a topography sensor is found.
        /// </summary>
        public void prepareTestData()
        {
            createTestCopFeatureIfNecessary();

            IPointCloud pointCloudToCannibalize = backwardFindCopByID(ReferenceCOPID);
            if (pointCloudToCannibalize != null)
            {
                testCopFeature.copyPointsFrom(this, pointCloudToCannibalize);
                testCopFeature.drawInternalPointcloud();
                pointCloudToCannibalize.deleteGraphElement();

                originalPointCloudCommand = pointCloudToCannibalize;
            }

            ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
            if (sensor != null)
            {
                testParameters = new SurfaceScanParameters(this);
            }
        }

        public void handleSensorParameterChanged()
        {
            // Test data are dropped as soon as the sensor settings no longer match the snapshot
            // the test was taken with.
            if (testParameters != null)
            {
                ITopographySensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this) as ITopographySensor;
                if (sensor != null && !testParameters.isSensorParametersEqual(sensor))
                {
                    clearTestData();
                }
            }
        }

        public void handleROIChanged(Point3 centerOfROI, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit)
        {
            // Test data are dropped when the ROI center or size differs from the snapshot.
            if (testParameters != null && !testParameters.isROIEqual(centerOfROI, roiWidthInRoutineUnit, roiHeightInRoutineUnit))
            {
                clearTestData();
            }
        }

        public void refreshOriginalPointCloudCommand()
        {
            // Brings back the point cloud that prepareTestData hid, and clears the field so a
            // second call does nothing.
            if (originalPointCloudCommand != null)
            {
                originalPointCloudCommand.updateCommand(true, true);
                originalPointCloudCommand = null;
            }
        }

        //Finding Command by ID.
        private IPointCloud backwardFindCopByID(string id, bool fromCurrentCommand = false)
        {
            // The result and the name travel through fields shared with the callback, so one
            // search must finish before another starts. The search starts at this command, or at
            // the current command when asked to, and returns null when nothing matches.
            pointCloudSearchingCommand = null;
            pointCloudSearchingName = id;
            if (fromCurrentCommand)
            {
                CommandManager.PartProgramManager.FindCommandBack(backwardFindCopByIDCallback, CommandManager.PartProgramManager.CurrentCommand, true);
            }
            else
            {
                CommandManager.PartProgramManager.FindCommandBack(backwardFindCopByIDCallback, this, true);
            }

            return pointCloudSearchingCommand;
        }

        private void createTestCopFeatureIfNecessary()
        {
            // Created only once, as an internal point cloud with this command as its input.
            if (testCopFeature == null)
            {
                testCopFeature = (IPointCloud)((IPCDMISCommandManager)CommandManager).CreatePCDMISCommandEx(2001, true); // Point cloud
                testCopFeature.setInternal(true);
                testCopFeature.addInputCommand(this, false);
            }
        }

        private bool getAlignment(IToolkitCommand cmd)
        {
            // A null command stops the search, commands with an empty ID are skipped, and the
            // first alignment found is stored and ends the search.
            if (cmd == null)
            {
                return false;
            }

            if (cmd.ID == string.Empty)
            {
                return true;
            }

            if (cmd is IAlignment alignmentCmd)
            {
                CurrentAlignment = alignmentCmd;
                return false;
            }

            return true;
        }

        private bool addCopNameList(IToolkitCommand iCmd)
        {
            // Skips commands with an empty ID and always returns true, so every command in the
            // search direction is visited.
            if (iCmd.ID == string.Empty)
            {
                return true;
            }

            if (iCmd is IPointCloud)
            {
                searchResultantCopNameList.Add(iCmd.ID);
            }
            return true;
        }

        /// <summary>
        /// Returns true only when this command was detached from a previous point cloud. In edit
        /// mode with an unchanged reference name it returns false at once and leaves the refresh
        /// flag untouched.
        /// </summary>
        private bool updateCOPReferencedFeature(bool wasInEditMode)
        {
            if (wasInEditMode && String.Compare(previousRefCOPName, ReferenceCOPID) == 0)
            {
                return false;
            }
            // Pending messages are handled before the part program is searched.
            CommandManager?.PartProgramManager?.waitUntilAllMessagesHandled();
            needToRefreshReferredPointCloud = false;
            if (!string.IsNullOrEmpty(ReferenceCOPID))
            {
                IPointCloud targetPointCloud = backwardFindCopByID(ReferenceCOPID);

                if (targetPointCloud != null)
                {
                    targetPointCloud.addInputCommand(this, true);
                }
            }
            // The previous point cloud is detached only in edit mode and only when it can still be
            // found above this command.
            if (wasInEditMode && !string.IsNullOrEmpty(previousRefCOPName))
            {
                IPointCloud previousCop = backwardFindCopByID( previousRefCOPName);
                if(!(previousCop is null))
                {
                    previousCop.removeInputCommand(this);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Any suffix starting at the first bracket is removed before comparing, so a command with
        /// ID COP1[2] matches the name COP1. Only a point cloud ends the search; any other command
        /// with a matching name is passed over.
        /// </summary>
        private bool backwardFindCopByIDCallback(IToolkitCommand command)
        {
            string id = command.ID;
            int index = id.IndexOf("[");
            if (index != -1)
            {
                id = id.Substring(0, index);
            }

            // The comparison is case-sensitive. findCOPIDList returns IDs with their original case,
            // so a lookup with one of those names matches the command it came from.
            if (id == pointCloudSearchingName)
            {
                if (command is IPointCloud point_Cloud)
                {
                    pointCloudSearchingCommand = point_Cloud;
                    return false; // Stop searching
                }
            }
            return true; // Continue searching
        }

        private void sendDebugMessage(string message)
        {
            // Silently does nothing when there are no current settings; the two status bar helpers
            // below follow the same rule.
            if (CommandManager?.PartProgramManager?.CurrentSettings == null) return;
            CommandManager.PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        private void updatePcdmisStatusBarMessage(string message)
        {
            if (CommandManager?.PartProgramManager?.CurrentSettings == null) return;
            CommandManager.PartProgramManager.CurrentSettings.StatusMessage = message;
        }

        private void updatePcdmisStatusBarHitsMessage(uint hits)
        {
            if (CommandManager?.PartProgramManager?.CurrentSettings == null) return;
            CommandManager.PartProgramManager.CurrentSettings.StatusHitsMessage = hits;
        }

        /**********************************************
         * Referenced Cop command need interface.
         **********************************************/

        public void replaceReferenceId(string oldId, string newId)
        {
            // Acts only when the current reference equals oldId exactly; a null newId is stored as
            // an empty string.
            if (ReferenceCOPID == oldId)
            {
                if (string.IsNullOrEmpty(newId))
                {
                    newId = string.Empty;
                }
                ReferenceCOPID = newId;
            }
        }

        public void replaceReferenceCommand(IToolkitCommand oldCommand, IToolkitCommand newCommand)
        {
            // Detaches from the old point cloud and attaches to the new one. If the new command is
            // not a point cloud, ReferenceCOPID stays unchanged.
            if (oldCommand is IPointCloud oldPointCloudCommand)
            {
                oldPointCloudCommand.removeInputCommand(this);
            }

            if (newCommand is IPointCloud newPointCloudCommand)
            {
                newPointCloudCommand.addInputCommand(this, false);
                ReferenceCOPID = newCommand.ID;
            }
        }

        public bool isValidReferenceId(string id)
        {
            return ReferenceCOPID == id;
        }

        public string getReferenceId()
        {
            return ReferenceCOPID;
        }

        public void updateReferredCommandAfterBaseCommandSet()
        {
            if (!string.IsNullOrEmpty(ReferenceCOPID))
            {
                // Searches from the current command, not from this command.
                IPointCloud baseCop = backwardFindCopByID(ReferenceCOPID, true);

                if (baseCop != null)
                {
                    baseCop.addInputCommand(this, true);
                }
            }
        }

        public bool needsToRefreshReferencedCommandWhenIDChanges()
        {
            return true;
        }

        public int getReferredCommandSearchDirection()
        {
            return 6;
        }
    }
}
