/*
 * Measures surface roughness along one short line as a part-program command, using either a
 * roughness needle sensor or a CWS sensor. Scan parameters live in named data items registered in
 * InitializeData and exposed through typed properties. The command also owns a child measured-line
 * data item named ScanLine, which carries the theoretical geometry and receives the measured
 * points. At run time DoExecute positions the machine, lays out that line for the active sensor,
 * attaches a scanning strategy and executes it. DoAfterExecute then turns the measured points into
 * height values in MeasuredValues and a temporary text file, unless DoExecute set the shared
 * failure flag. The other public methods serve the dialog while the program is edited: they read
 * sensor and tip data, compute wrist and rotary-table angles, and insert tip, rotary-table and
 * clearance-plane move commands.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using PcdmisSettings;
using RoughnessClassLibrary;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Strategies;
using CytaVik.BaseToolkitStrategies;
using CytaVik.PCDMIS;
using RoughnessScan.Models;
using RoughnessScan.Views.MainView;

using MainView = RoughnessScan.Views.MainView.MainView;
using MainViewModel = RoughnessScan.Views.MainView.MainViewModel;
using Optional = CytaVik.Toolkit.Command.Optional;
using CommandData = CytaVik.Toolkit.Command.CommandData;
using Properties = RoughnessScan.Properties;
using System.IO;
using System.Drawing;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Every property reads and writes through the base class Get and Set under one of the key
    /// constants. A property and its InitializeData entry must therefore agree on both the key and
    /// the boxed value type.
    /// </summary>
    public class RoughnessScan : Command, IRoughness, Optional.IExecute,
        ICommandDialogUsesCannoli, IPCDMISSchemaSupported,
        IProbeTypeSupport, Optional.IDraw, Optional.ICheckProbe, CommandData.IUpdateAlignments,
        Optional.IUseAsGlobalFeature, IDimInfoNotSupported, INotCompress, IClearanceCubeSupport,
        ILaserSpotParameterSupport, IEmptyRuleInReporting
    {
        #region Members

        /// <summary>
        /// Created once in the constructor with a view model bound to this command, and handed out
        /// unchanged through Dialog.
        /// </summary>
        private WPFToolkitForm m_Dialog;
        /// <summary>
        /// Used only by initializeRegistryKeys to add default user settings.
        /// </summary>
        private PcdmisSettingsWriter writer = new PcdmisSettingsWriter();

        /// <summary>
        /// Holds the child commands built by createInternalCommands. It stays null until that
        /// method runs, and DoBeforeSerialization tests for null to build the children before
        /// saving.
        /// </summary>
        private List<IToolkitCommand> m_CmdsContainer = null;

        /// <summary>
        /// Type-level creation GUID, passed to the base constructor and exposed through
        /// StaticCreationGUID. Every instance shares it, while the instance GUID differs per
        /// command.
        /// </summary>
        private static Guid m_StaticCreationGUID = new Guid("703a0d00-11bd-479b-a1c8-96c6717a666b");

        /// <summary>
        /// Lazy cache behind CADToPartTransform; null means the next read rebuilds it from the
        /// current alignment.
        /// </summary>
        private ITransform cad2PartTransform;

        /// <summary>
        /// Lazy cache behind MachineToPartTransform, with the same null-means-rebuild rule.
        /// </summary>
        private ITransform machine2PartTransform;

        /// <summary>
        /// Selects which CWS strategy scan builds: the defined-path scan, which is the starting
        /// value, or the linear open scan.
        /// </summary>
        private CWSScanModeEnum cwsScanMode = CWSScanModeEnum.DEFINEDSCAN;

        /// <summary>
        /// Reset at the start of DoExecute and set when it catches an exception; DoAfterExecute
        /// reads it to skip result processing after a failed run.
        /// </summary>
        private bool m_ExecuteFailed = false;

        /// <summary>
        /// Number of points createDefinedPathPointsList spreads over the length Lt for the CWS
        /// defined-path scan; six points give five equal steps.
        /// </summary>
        private const int DefinedPathPointNumber = 6;

        /// <summary>
        /// Each constant names a data item registered in InitializeData, and the typed property of
        /// the same name reads and writes that item through it.
        /// </summary>
        public const string SurfaceTypeToggleKey = "SurfaceTypeToggle";
        public const string LambdaCKey = "LambdaC";
        public const string LambdaSKey = "LambdaS";
        public const string LnKey = "Ln";
        public const string LtKey = "Lt";
        public const string PointDistanceKey = "PointDistance";
        public const string NumberOfSectionsKey = "NumberOfSections";
        public const string PreTravelKey = "PreTravel";
        public const string PostTravelKey = "PostTravel";
        public const string ScanSpeedKey = "ScanSpeed";
        public const string PointDensityKey = "PointDensity";
        public const string DeflectionDistanceKey = "DeflectionDistance";
        public const string UseClearancePlaneKey = "UseClearancePlane";
        public const string AvoidanceMoveKey = "AvoidanceMove";
        public const string AvoidanceMoveDistanceKey = "AvoidanceMoveDistance";
        public const string SupportPointKey = "SupportPoint";
        public const string SupportPointVectorKey = "SupportPointVector";
        public const string DirectionPointKey = "DirectionPoint";
        public const string DirectionPointVectorKey = "DirectionPointVector";
        public const string ScanLineVectorKey = "ScanLineVector";
        public const string StartPointOffsetKey = "StartPointOffset";
        public const string UseCartCoordinatesKey = "UseCartCoordinates";
        public const string SnapOnKey = "SnapOn";
        public const string SelectedIndexOfStandardKey = "SelectedIndexOfStandard";
        public const string UseCustomRoughnessSettingKey = "UseCustomRoughnessSetting";
        public const string MeasuredValuesKey = "MeasuredValues";
        public const string SmallHoleDiameterKey = "SmallHoleDiameter";
        public const string AutoWristKey = "AutoWrist";
        public const string BoundingBoxMotionIsActiveKey = "BoundingBoxMotionIsActive";
        public const string BoundingBoxStartFaceKey = "BoundingBoxStartFace";
        public const string BoundingBoxEndFaceKey = "BoundingBoxEndFace";
        public const string ProbeModeKey = "ProbeMode";
        public const string ProbeFrequencyKey = "ProbeFrequency";
        public const string ProbeExposureTimeKey = "ProbeExposureTime";
        public const string ProbeAutoIntensityKey = "ProbeAutoIntensity";
        public const string ProbeIntensityKey = "ProbeIntensity";
        public const string ProbeIntensityFilterKey = "ProbeIntensityFilter";
        public const string ProbeOffsetKey = "ProbeOffset";

        #endregion

        #region Constructors

        /// <summary>
        /// Paths, probe type and unit-dependent defaults are set only when current settings exist.
        /// The dialog and its view model are created last, after those defaults are in place.
        /// </summary>
        public RoughnessScan(Guid instanceGuid, ICommandManager manager, string id) : base(m_StaticCreationGUID, instanceGuid, manager, id)
        {
            if (manager.PartProgramManager.CurrentSettings != null)
            {
                // Both data folders are a RoughnessScan subfolder of the system visible and hidden
                // data paths; without current settings they stay null.
                ProductVisibleDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemVisibleDataPath, "RoughnessScan");
                ProductHiddenDataPath = Path.Combine(manager.PartProgramManager.CurrentSettings.SystemHiddenDataPath, "RoughnessScan");
                // The probe type starts as laser spot; getProbeType later replaces it with the
                // type of the sensor actually assigned.
                ProbeType = ProbeType.laserSpot;

                // Inch defaults are the metric values divided by 25.4: 0.04 mm becomes about
                // 0.0015748 in, and 10 mm becomes about 0.3937 in.
                if (manager.PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.MINCH)
                {
                    DeflectionDistance = 0.0015748031496062994;
                    AvoidanceMoveDistance = 0.3937;
                }
                else
                {
                    // Metric defaults, equal to the values InitializeData registers for these two
                    // items.
                    DeflectionDistance = 0.04;
                    AvoidanceMoveDistance = 10;
                }
            }

            m_Dialog = new MainView(new MainViewModel(this));
        }

        #endregion

        #region ICommand overrides

        /// <summary>
        /// Makes sure the ScanLine child exists, and is registered as a serialized data item,
        /// before the base class writes the command out.
        /// </summary>
        public override void DoBeforeSerialization()
        {
            if (m_CmdsContainer == null)
            {
                createInternalCommands();
            }

            base.DoBeforeSerialization();
        }


        /// <summary>
        /// After loading, restores the type description when the stored value is an empty string. A
        /// missing or non-string value is left as it is.
        /// </summary>
        public override void DoAfterDeserialization()
        {
            base.DoAfterDeserialization();

            if (Get("TypeDescription") is string typeDesc)
            {
                if (typeDesc.Length == 0)
                {
                    Set("TypeDescription", "RoughnessScanCommand");
                }
            }
        }


        /// <summary>
        /// Registers every data item with its default. The boxed type of each default fixes the
        /// cast its property uses, so writing 10 instead of 10.0 for a double item would make the
        /// getter's unboxing cast throw InvalidCastException.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();

            Set("TypeDescription", "RoughnessScanCommand");

            // General tab
            Add(0.8, ToolkitFactory.GetInstance().CreateIMetaData(LambdaCKey));
            // General defaults are LambdaC 0.8, LambdaS 2.5, Ln 4.0, Lt 4.8, point spacing 0.0005
            // and five sections. Lt and PointDistance together set the expected point count, 4.8 /
            // 0.0005 = 9600.
            Add(2.5, ToolkitFactory.GetInstance().CreateIMetaData(LambdaSKey));
            Add(4.0, ToolkitFactory.GetInstance().CreateIMetaData(LnKey));
            Add(4.8, ToolkitFactory.GetInstance().CreateIMetaData(LtKey));
            Add(0.0005, ToolkitFactory.GetInstance().CreateIMetaData(PointDistanceKey));
            Add(5, ToolkitFactory.GetInstance().CreateIMetaData(NumberOfSectionsKey));
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(PreTravelKey));
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(PostTravelKey));

            // Scan tab
            Add(0.2, ToolkitFactory.GetInstance().CreateIMetaData(ScanSpeedKey));
            // PointDensity is an int, while ScanSpeed and the two distances are doubles. The
            // constructor also sets the deflection and avoidance distances according to the
            // program units.
            Add(500, ToolkitFactory.GetInstance().CreateIMetaData(PointDensityKey));
            Add(0.04, ToolkitFactory.GetInstance().CreateIMetaData(DeflectionDistanceKey));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(UseClearancePlaneKey));
            // AvoidanceMove is an int code tested by performAvoidanceMove: 1 moves clear before
            // and after the scan, 2 only before, 3 only after.
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(AvoidanceMoveKey));
            Add(10.0, ToolkitFactory.GetInstance().CreateIMetaData(AvoidanceMoveDistanceKey));

            // Adjust tab
            Add(new Point3(), new ToolkitMetaData(SupportPointKey, false, true, false,
                    COORDS.COORDS_3D, COORDTYPE.TYPE_POINT, false, false, true));
            // The support point, direction point and their vectors all start at the origin. The
            // line direction is computed by normalizing DirectionPoint minus SupportPoint, so the
            // two points must not coincide before a scan or a draw.
            Add(new Point3(), new ToolkitMetaData(SupportPointVectorKey, false, true, false,
                    COORDS.COORDS_3D, COORDTYPE.TYPE_VECTOR, false, false, true));
            Add(new Point3(), new ToolkitMetaData(DirectionPointKey, false, true, false,
                    COORDS.COORDS_3D, COORDTYPE.TYPE_POINT, false, false, true));
            Add(new Point3(), new ToolkitMetaData(DirectionPointVectorKey, false, true, false,
                    COORDS.COORDS_3D, COORDTYPE.TYPE_VECTOR, false, false, true));
            Add(new Point3(), new ToolkitMetaData(ScanLineVectorKey, false, true, false,
                    COORDS.COORDS_3D, COORDTYPE.TYPE_VECTOR, false, false, true));
            // StartPointOffset shifts the scan start along the scan direction in the needle
            // layouts, the avoidance moves and Draw. SmallHoleDiameter is only read for the
            // small-hole surface type.
            Add(0.0, ToolkitFactory.GetInstance().CreateIMetaData(StartPointOffsetKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(0.0, ToolkitFactory.GetInstance().CreateIMetaData(SmallHoleDiameterKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(UseCartCoordinatesKey));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(SnapOnKey));
            Add(2, ToolkitFactory.GetInstance().CreateIMetaData(SelectedIndexOfStandardKey));
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(UseCustomRoughnessSettingKey));

            // Results tab
            Add(new SerializableList<double>(), ToolkitFactory.GetInstance().
                CreateIMetaData(MeasuredValuesKey, false, true, false, COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));

            // Auto Wrist
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(AutoWristKey));

            // Surface Type Toggle
            initializeSurfaceTypeToggle();

            // Bounding Box
            Add(0, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxMotionIsActiveKey));
            // Bounding-box motion starts at 0, and both face items start at 7; these integers are
            // only stored and returned through their properties.
            Add(7, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxStartFaceKey));
            Add(7, ToolkitFactory.GetInstance().CreateIMetaData(BoundingBoxEndFaceKey));

            // Probe
            Add(0, ToolkitFactory.GetInstance().CreateIMetaData(ProbeModeKey));
            // Frequency is stored as an int, auto intensity as a bool, and the other probe values
            // as doubles, matching the casts in their properties.
            Add(2000, ToolkitFactory.GetInstance().CreateIMetaData(ProbeFrequencyKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(30.0, ToolkitFactory.GetInstance().CreateIMetaData(ProbeExposureTimeKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(true, ToolkitFactory.GetInstance().CreateIMetaData(ProbeAutoIntensityKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(15.0, ToolkitFactory.GetInstance().CreateIMetaData(ProbeIntensityKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(25.0, ToolkitFactory.GetInstance().CreateIMetaData(ProbeIntensityFilterKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
            Add(0.0, ToolkitFactory.GetInstance().CreateIMetaData(ProbeOffsetKey, false, true, false,
                COORDS.COORDS_NONE, COORDTYPE.TYPE_NONE, false, false));
        }

        /// <summary>
        /// Builds a two-entry toggle, plane then small hole, with index 0 selected. SurfaceType,
        /// UseSelfCentering and TipNumber all depend on this index order.
        /// </summary>
        private void initializeSurfaceTypeToggle()
        {
            Toggle surfaceTypeToggle = new Toggle(new List<string>
            {
                Properties.Resources.SurfaceTypePlaneToggleItem,
                Properties.Resources.SurfaceTypeSmallHoleToggleItem
            }, 0);
            Add(surfaceTypeToggle, ToolkitFactory.GetInstance().CreateIMetaData(SurfaceTypeToggleKey));
        }

        /// <summary>
        /// Adds four user settings under the Roughness section, each only when it is not present
        /// yet, so values already changed by the user are kept. One Setting object is reused: each
        /// block changes the entry, the original value, all five defaults and the search key before
        /// writing.
        /// </summary>
        public void initializeRegistryKeys()
        {
            Setting key = new Setting()
            {
                Section = "Roughness",
                Entry = "ConeSmallDiameterInMM",
                GuidEntry = "d7bf66fe-104e-4d82-a372-cbff203c5d30",
                OriginalValue = "4.5",
                DataType = DataTypes.STRING,
                AccessLevel = AccessLevel.DEFAULT,
                Group = Group.GENERAL,
                DefaultValues = new string[5] { "4.5", "4.5", "4.5", "4.5", "4.5" },
                IsEnabled = true,
            };
            // The search key is the section followed by the entry, for example
            // RoughnessConeSmallDiameterInMM. It has to be rebuilt after every entry change.
            key.SearchKey = key.Section + key.Entry;
            writer.WriteUserSettingIfNotExist(key);

            // The cone defaults 4.5, 10.0 and 4.0 match the fallbacks passed when
            // getTargetPointForProbeHold and getSensorTipInfo read these settings.
            key.Entry = "ConeLargeDiameterInMM";
            key.OriginalValue = "10.0";
            key.DefaultValues[0] = "10.0";
            key.DefaultValues[1] = "10.0";
            key.DefaultValues[2] = "10.0";
            key.DefaultValues[3] = "10.0";
            key.DefaultValues[4] = "10.0";
            key.SearchKey = key.Section + key.Entry;
            writer.WriteUserSettingIfNotExist(key);

            key.Entry = "ConeLengthInMM";
            key.OriginalValue = "4.0";
            key.DefaultValues[0] = "4.0";
            key.DefaultValues[1] = "4.0";
            key.DefaultValues[2] = "4.0";
            key.DefaultValues[3] = "4.0";
            key.DefaultValues[4] = "4.0";
            key.SearchKey = key.Section + key.Entry;
            writer.WriteUserSettingIfNotExist(key);

            key.Entry = "MoveInFromSmallHoleCenter";
            // The last setting switches the data type to BOOL; the three before it were written as
            // strings.
            key.DataType = DataTypes.BOOL;
            key.OriginalValue = "false";
            key.DefaultValues[0] = "false";
            key.DefaultValues[1] = "false";
            key.DefaultValues[2] = "false";
            key.DefaultValues[3] = "false";
            key.DefaultValues[4] = "false";
            key.SearchKey = key.Section + key.Entry;
            writer.WriteUserSettingIfNotExist(key);

        }

        #endregion

        #region Properties

        public static Guid StaticCreationGUID
        {
            get { return m_StaticCreationGUID; }
        }

        public override uint HelpContext { get { return 91040; } }

        public static String TypeDescriptionStr
        {
            get { return Properties.Resources.RoughnessScanCommandDescription; }
        }

        public static String MenuName
        {
            get { return Properties.Resources.RoughnessScanCommandMenuName; }
        }

        public string ProductVisibleDataPath { get; set; }

        public string ProductHiddenDataPath { get; set; }

        /// <summary>
        /// Written by the constructor and by getProbeType; Draw chooses its geometry from this
        /// value.
        /// </summary>
        public ProbeType ProbeType { get; set; }

        /// <summary>
        /// Alignment getSensorTipInfo uses to convert tip vectors from machine to part coordinates;
        /// getAlignmentsFromPartProgram fills it.
        /// </summary>
        public IAlignment CurrentAlignment { get; set; }

        public Toggle SurfaceTypeToggle
        {
            // Uses an as-cast, so a missing or wrongly typed item gives null here rather than an
            // exception.
            get { return Get(SurfaceTypeToggleKey) as Toggle; }
            set { Set(SurfaceTypeToggleKey, value); }
        }

        public double ScanSpeed
        {
            get { return (double)Get(ScanSpeedKey); }
            set { Set(ScanSpeedKey, value); }
        }

        public int PointDensity
        {
            get { return (int)Get(PointDensityKey); }
            set { Set(PointDensityKey, value); }
        }

        public double DeflectionDistance
        {
            get { return (double)Get(DeflectionDistanceKey); }
            set { Set(DeflectionDistanceKey, value); }
        }

        public bool UseClearancePlane
        {
            get { return (bool)Get(UseClearancePlaneKey); }
            set { Set(UseClearancePlaneKey, value); }
        }

        public bool AutoWrist
        {
            get { return (bool)Get(AutoWristKey); }
            set { Set(AutoWristKey, value); }
        }

        public int AvoidanceMove
        {
            get { return (int)Get(AvoidanceMoveKey); }
            set { Set(AvoidanceMoveKey, value); }
        }

        public double AvoidanceMoveDistance
        {
            get { return (double)Get(AvoidanceMoveDistanceKey); }
            set { Set(AvoidanceMoveDistanceKey, value); }
        }

        public Point3 SupportPoint
        {
            get { return (Point3)Get(SupportPointKey); }
            set { Set(SupportPointKey, value); }
        }

        public Point3 SupportPointVector
        {
            get { return (Point3)Get(SupportPointVectorKey); }
            set { Set(SupportPointVectorKey, value); }
        }

        public Point3 DirectionPoint
        {
            get { return (Point3)Get(DirectionPointKey); }
            set { Set(DirectionPointKey, value); }
        }

        public Point3 DirectionPointVector
        {
            get { return (Point3)Get(DirectionPointVectorKey); }
            set { Set(DirectionPointVectorKey, value); }
        }

        public Point3 ScanLineVector
        {
            get { return (Point3)Get(ScanLineVectorKey); }
            set { Set(ScanLineVectorKey, value); }
        }

        public double StartPointOffset
        {
            get { return (double)Get(StartPointOffsetKey); }
            set { Set(StartPointOffsetKey, value); }
        }

        public double SmallHoleDiameter
        {
            get { return (double)Get(SmallHoleDiameterKey); }
            set { Set(SmallHoleDiameterKey, value); }
        }

        public bool UseCartCoordinates
        {
            get { return (bool)Get(UseCartCoordinatesKey); }
            set { Set(UseCartCoordinatesKey, value); }
        }

        public bool SnapOn
        {
            get { return (bool)Get(SnapOnKey); }
            set { Set(SnapOnKey, value); }
        }

        public int SelectedIndexOfStandard
        {
            get { return (int)Get(SelectedIndexOfStandardKey); }
            set { Set(SelectedIndexOfStandardKey, value); }
        }

        public bool UseCustomRoughnessSetting
        {
            get { return (bool)Get(UseCustomRoughnessSettingKey); }
            set { Set(UseCustomRoughnessSettingKey, value); }
        }

        /// <summary>
        /// Reads HasRotaryTable as bit flags. When the 64 bit is set the table counts as disabled
        /// regardless of the 1 bit; otherwise the 1 bit decides. For example 65 gives false, 1
        /// gives true and 0 gives false.
        /// </summary>
        public bool IsRotaryTableEnabled
        {
            get
            {
                if ((CommandManager.PartProgramManager.CurrentSettings.HasRotaryTable & 64) != 0)
                {
                    return false;
                }

                return (CommandManager.PartProgramManager.CurrentSettings.HasRotaryTable & 1) != 0;
            }
        }

        public SurfaceTypeEnum SurfaceType
        {
            get
            {
                // Index 0 means plane; any other index is treated as small hole.
                return SurfaceTypeToggle.SelectedIndex == 0 ? SurfaceTypeEnum.Plane : SurfaceTypeEnum.SmallHole;
            }
        }

        /// <summary>
        /// Self-centering is requested from the probe hold only for the small-hole entry, index 1.
        /// </summary>
        bool UseSelfCentering
        {
            get { return (SurfaceTypeToggle.SelectedIndex == 1); }
        }

        int TipNumber
        {
            // Tip 1 serves the plane and tip 2 every other selection. Every GetTipAngles call and
            // the auto-wrist tip-number check use this value.
            get { return (SurfaceTypeToggle.SelectedIndex == 0) ? 1 : 2; }
        }

        #endregion

        #region IToolkitCommandInterface
        public int ProbeMode
        {
            get { return (int)Get(ProbeModeKey); }
            set { Set(ProbeModeKey, value); }
        }

        /// <summary>
        /// Prehit, retract and move speed come from the current settings. When there are none they
        /// fall back to 2, 2 and 10; the CWS strategies copy these values.
        /// </summary>
        public double PrehitDistance {
            get
            {
                return CommandManager.PartProgramManager.CurrentSettings?.PrehitDistance ?? 2;
            }
        }

        public double RetractDistance {
            get
            {
                return CommandManager.PartProgramManager.CurrentSettings?.RetractDistance ?? 2;
            }
        }

        public double MoveSpeed {
            get
            {
                return CommandManager.PartProgramManager.CurrentSettings?.MoveSpeed ?? 10;
            }
        }

        public int ProbeFrequency {
            get { return (int)Get(ProbeFrequencyKey); }
            set { Set(ProbeFrequencyKey, value); }
        }

        public double ProbeExposureTime {
            get { return (double)Get(ProbeExposureTimeKey); }
            set { Set(ProbeExposureTimeKey, value); }
        }

        public bool ProbeAutoIntensity {
            get { return (bool)Get(ProbeAutoIntensityKey); }
            set { Set(ProbeAutoIntensityKey, value); }
        }

        public double ProbeIntensity {
            get { return (double)Get(ProbeIntensityKey); }
            set { Set(ProbeIntensityKey, value); }
        }

        public double ProbeIntensityFilter {
            get { return (double)Get(ProbeIntensityFilterKey); }
            set { Set(ProbeIntensityFilterKey, value); }
        }
        public double ProbeOffset
        {
            get { return (double)Get(ProbeOffsetKey); }
            set { Set(ProbeOffsetKey, value); }
        }

        #endregion

        #region LambdaC LambdaS Ln Lt

        /// <summary>
        /// These values are stored with the command. Within this class, only Lt and PointDistance
        /// shape the scan and the checks of its result.
        /// </summary>
        public double LambdaC
        {
            get { return (double)Get(LambdaCKey); }
            set { Set(LambdaCKey, value); }
        }

        public double LambdaS
        {
            get { return (double)Get(LambdaSKey); }
            set { Set(LambdaSKey, value); }
        }

        public double Ln
        {
            get { return (double)Get(LnKey); }
            set { Set(LnKey, value); }
        }

        /// <summary>
        /// Lt is the scanned length in program units. It sets the line's TheoLength, the defined
        /// path length, the drawn line, the expected point count and the after-scan avoidance base
        /// point.
        /// </summary>
        public double Lt
        {
            get { return (double)Get(LtKey); }
            set { Set(LtKey, value); }
        }

        /// <summary>
        /// Spacing between evaluation points in program units. Its reciprocal, after conversion to
        /// millimetres, becomes the roughness strategy's point density.
        /// </summary>
        public double PointDistance
        {
            get { return (double)Get(PointDistanceKey); }
            set { Set(PointDistanceKey, value); }
        }

        public int NumberOfSections
        {
            get { return (int)Get(NumberOfSectionsKey); }
            set { Set(NumberOfSectionsKey, value); }
        }

        public int PreTravel
        {
            get { return (int)Get(PreTravelKey); }
            set { Set(PreTravelKey, value); }
        }

        public int PostTravel
        {
            get { return (int)Get(PostTravelKey); }
            set { Set(PostTravelKey, value); }
        }

        #endregion

        #region Measured values

        /// <summary>
        /// updateMeasuredValues clears this list and adds the new heights, so the stored list
        /// object is reused rather than replaced.
        /// </summary>
        public SerializableList<double> MeasuredValues
        {
            get { return (SerializableList<double>)Get(MeasuredValuesKey); }
            set { Set(MeasuredValuesKey, value); }
        }

        #endregion

        #region IExecute methods

        public void DoBeforeExecute()
        {
        }

        /// <summary>
        /// Runs the physical measurement in a fixed order. The rotary table is adjusted first for
        /// planes, then comes the avoidance move before, an optional move to the support point for
        /// small holes, the scan, and the avoidance move after. Any exception stops the sequence,
        /// shows the failure on the status bar and sets the failure flag instead of propagating.
        /// </summary>
        public void DoExecute(IExecutionManager executionManager)
        {
            m_ExecuteFailed = false;
            try
            {
                // Clears the hit count shown on the status bar; it is cleared again after the
                // scan.
                updatePcdmisStatusBarHitsMessage(0);

                // The table is turned only for plane surfaces, and only when the settings report a
                // rotary table.
                if (IsRotaryTableEnabled && SurfaceType == SurfaceTypeEnum.Plane)
                {
                    autoAdjustRotaryTableAngle(executionManager);
                }

                performAvoidanceMove(executionManager, AvoidanceMoveTypeEnum.Before);

                // For small holes the probe first goes to the support point unless the
                // MoveInFromSmallHoleCenter setting is false. The fallback passed here when the
                // setting is absent is true.
                if (SurfaceType == SurfaceTypeEnum.SmallHole
                    && RoughnessRegistryService.GetUserSetting("Roughness", "MoveInFromSmallHoleCenter", true))
                {
                    Point3 pointOnAxis = new Point3(SupportPoint.X, SupportPoint.Y, SupportPoint.Z);
                    moveTo(executionManager, pointOnAxis);
                }

                // While measuring, the status text names this command's ID; it is cleared once
                // measure returns.
                updatePcdmisStatusBarMessage(string.Format(Properties.Resources.MeasuringRoughness, ID));
                measure(executionManager);
                updatePcdmisStatusBarMessage("");

                performAvoidanceMove(executionManager, AvoidanceMoveTypeEnum.After);

                updatePcdmisStatusBarHitsMessage(0);
            }
            catch (Exception e)
            {
                updatePcdmisStatusBarMessage(string.Format(Properties.Resources.FailedToMeasureRoughness, ID) + " - " + e.Message);
                m_ExecuteFailed = true;
                sendDebugMessage("RoughnessScan: ERROR - " + e.Message);
            }
        }

        /// <summary>
        /// Turns the points of the executed ScanLine into MeasuredValues unless DoExecute failed.
        /// updateMeasuredValues returns false when the user declines a verification warning, and
        /// the previous values then stay. Exceptions here are shown in a message box rather than
        /// thrown.
        /// </summary>
        public void DoAfterExecute()
        {
            if (m_ExecuteFailed)
            {
                sendDebugMessage("RoughnessScan: Scan Results is canceled.");
                return;
            }

            try
            {
                sendDebugMessage("RoughnessScan: Updating Scan Results...");
                if (updateMeasuredValues())
                {
                    sendDebugMessage("RoughnessScan: Scan Results is updated.");
                }
                else
                {
                    sendDebugMessage("RoughnessScan: Scan Results is canceled.");
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, Properties.Resources.RoughnessScanCommandDescription);
            }
        }

        /// <summary>
        /// Moves to a point AvoidanceMoveDistance away from a base point along SupportPointVector.
        /// The before move runs for AvoidanceMove 1 or 2 and the after move for 1 or 3; any other
        /// value moves nothing. With the base at (0,0,0), vector (0,0,1) and distance 10, the
        /// target is (0,0,10).
        /// </summary>
        private void performAvoidanceMove(IExecutionManager executionManager, AvoidanceMoveTypeEnum avoidanceMoveType)
        {
            Point3 currentPointOnAxis = SupportPoint;
            Point3 currentVector = SupportPointVector;

            if (avoidanceMoveType == AvoidanceMoveTypeEnum.Before)
            {
                if (AvoidanceMove == 1 || AvoidanceMove == 2)
                {
                    // For a CWS sensor, the base point moves StartPointOffset along the local X
                    // axis of the support frame. For any other sensor, the support point itself is
                    // the base.
                    if (executionManager.ActiveSensor is ICWSSensor)
                    {
                        currentPointOnAxis = new Transform(SupportPointVector, SupportPoint)
                            .TransformPointBack(new Point3(StartPointOffset, 0, 0));
                    }

                    Point3 avoidancePoint = new Point3(
                        currentPointOnAxis.X + AvoidanceMoveDistance * currentVector.I,
                        currentPointOnAxis.Y + AvoidanceMoveDistance * currentVector.J,
                        currentPointOnAxis.Z + AvoidanceMoveDistance * currentVector.K);
                    moveTo(executionManager, avoidancePoint);
                }
            }

            if (avoidanceMoveType == AvoidanceMoveTypeEnum.After)
            {
                if (AvoidanceMove == 1 || AvoidanceMove == 3)
                {
                    // After a CWS scan, the base point is StartPointOffset plus Lt along the same
                    // axis, so the retreat leaves from the end of the line.
                    if (executionManager.ActiveSensor is ICWSSensor)
                    {
                        currentPointOnAxis = new Transform(SupportPointVector, SupportPoint)
                            .TransformPointBack(new Point3(StartPointOffset + Lt, 0, 0));
                    }

                    Point3 avoidancePoint = new Point3(
                        currentPointOnAxis.X + AvoidanceMoveDistance * currentVector.I,
                        currentPointOnAxis.Y + AvoidanceMoveDistance * currentVector.J,
                        currentPointOnAxis.Z + AvoidanceMoveDistance * currentVector.K);
                    moveTo(executionManager, avoidancePoint);
                }
            }
        }

        /// <summary>
        /// Turns the rotary table to the given angle and waits until the move completes. An
        /// execution manager without rotary support makes this a silent no-op. The angle is the
        /// first entry of the double list; the other list values are passed as they stand.
        /// </summary>
        private void moveRotaryTableTo(IExecutionManager executionManager, double angle)
        {
            IMoveMachineRotaryTable moveMachineRotaryTable = executionManager as IMoveMachineRotaryTable;
            if (moveMachineRotaryTable == null)
            {
                return;
            }

            List<double> arrayOfDouble = new List<double> { angle, 0 };
            List<int> arrayOfInt = new List<int> { 2, 2, 2 };

            sendDebugMessage($"RoughnessScan: Moving rotary table (angle = {angle})...");
            moveMachineRotaryTable.MoveMachineRotaryTable(arrayOfDouble, arrayOfInt, false);
            executionManager.WaitForAllObjectsToExecute();
            sendDebugMessage("RoughnessScan: Moving rotary table complete.");
        }

        /// <summary>
        /// Asks the roughness sensor for tip angles that match the support-point normal and the
        /// scan line within the user-setting tolerances, with the rotary table allowed. It then
        /// turns the table to the fourth returned angle. Non-roughness sensors return at once, and
        /// a null result is only logged.
        /// </summary>
        private void autoAdjustRotaryTableAngle(IExecutionManager executionManager)
        {
            IRoughnessSensor roughnessSensor = executionManager.ActiveSensor as IRoughnessSensor;
            if (roughnessSensor == null)
            {
                return;
            }

            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();

            IList<double> tipAngles = roughnessSensor.GetTipAngles(TipNumber, SupportPointVector, ScanLineVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, IsRotaryTableEnabled, true, true, false);
            sendDebugMessage($"RoughnessScan: Call GetTipAngles - arguments: SupportPointVector={SupportPointVector}, ScanLineVector={ScanLineVector}");
            sendDebugMessage($"RoughnessScan:                                normalVectorTolAngleInDegree={normalVectorTolAngleInDegree}, scanVectorTolAngleInDegree={scanVectorTolAngleInDegree}");
            sendDebugMessage($"RoughnessScan:                                isRotaryTableEnabled={IsRotaryTableEnabled}, isAConst=true, isBConst=true, isRTConst=false");
            if (tipAngles!=null)
            {
                // The log reads four entries, so a non-null result must hold at least four angles;
                // index 3 goes to the table.
                sendDebugMessage($"RoughnessScan:                     result: angles=[{tipAngles[0]}, {tipAngles[1]}, {tipAngles[2]}, {tipAngles[3]}].");
                moveRotaryTableTo(executionManager, tipAngles[3]);
            }
            else
            {
                sendDebugMessage("RoughnessScan:                     result: null");
            }
        }

        /// <summary>
        /// Moves at the execution manager's move speed and blocks until done. The cast throws if
        /// the execution manager cannot move the machine.
        /// </summary>
        private void moveTo(IExecutionManager executionManager, Point3 point)
        {
            ((IMoveMachine)executionManager).MoveMachine(point, executionManager.MoveSpeed);
            executionManager.WaitForAllObjectsToExecute();
        }

        /// <summary>
        /// Picks the sequence from the active sensor type. A roughness sensor runs its needle scan
        /// between probe-hold begin and end, a CWS sensor scans directly, and any other sensor
        /// measures nothing.
        /// </summary>
        private void measure(IExecutionManager executionManager)
        {
            if (executionManager.ActiveSensor is IRoughnessSensor)
            {
                pinHoldBegin(executionManager);
                needleScan(executionManager);
                pinHoldEnd(executionManager);
            }
            else if (executionManager.ActiveSensor is ICWSSensor)
            {
                cwsScan(executionManager);
            }
        }

        /// <summary>
        /// For a plane, the hold target is a copy of the support point. For a small hole, it is
        /// where the gauge cone meets the hole edge. The cone dimensions are read from user
        /// settings and divided by 25.4 for inch programs, and the depth follows the cone's linear
        /// taper.
        /// </summary>
        private Point3 getTargetPointForProbeHold(IExecutionManager executionManager)
        {
            if (SurfaceType == SurfaceTypeEnum.Plane)
            {
                return (Point3)SupportPoint.Clone();
            }

            // Get large and small cone diameter of the Gauge.
            string registryPartCommand = "Roughness";
            double smallDiameter = isPartProgramInUnitInch()
                ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeSmallDiameterInMM", 4.5) / 25.4
                : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeSmallDiameterInMM", 4.5);
            double largeDiameter = isPartProgramInUnitInch()
                ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLargeDiameterInMM", 10.0) / 25.4
                : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLargeDiameterInMM", 10.0);
            double height = isPartProgramInUnitInch()
                ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLengthInMM", 4.0) / 25.4
                : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLengthInMM", 4.0);

            ISensor sensor = executionManager.ActiveSensor;

            // Calculate distance in Z-direction from intersecting cone edge to cone top.
            double zOffset = height * (SmallHoleDiameter - smallDiameter) / (largeDiameter - smallDiameter);

            // Calculate the line vector of the hole.
            Point3 lineDir = DirectionPoint - SupportPoint;
            // The hole's line direction runs from SupportPoint toward DirectionPoint. The support
            // frame is turned onto it before the target is mapped back.
            lineDir.Normalize();

            // Change origin of coordinate system to support point, as Z-axis, use lineDir.
            Transform cs = new Transform(SupportPointVector, SupportPoint);
            cs.Rotate(lineDir, Transform.WorkPlanes.UNDEFINED);

            // In the local frame, the target lies half the diameter difference out from the axis
            // and zOffset deep. With hole 7, cone 4.5 to 10 and length 4, zOffset = 4 × 2.5 / 5.5
            // ≈ 1.82 and the radial offset is 1.25.
            return cs.TransformPointBack(new Point3(SmallHoleDiameter / 2 - smallDiameter / 2, 0, -1.0 * zOffset));
        }

        /// <summary>
        /// Starts a probe hold at the hold target with a copy of the support-point vector, using
        /// the machine move speed and DeflectionDistance. The callback adds reported contact points
        /// to a local list. It throws when the execution manager cannot hold the probe, and
        /// DoExecute reports that as a failed run.
        /// </summary>
        private void pinHoldBegin(IExecutionManager executionManager)
        {
            if (!(executionManager is IProbeHold probeHold))
            {
                throw new Exception(Properties.Resources.FailedToHoldProbe);
            }

            List<IPoint> contactPoints = new List<IPoint>();

            IPoint point = ToolkitFactory.GetInstance().CreateIPoint("Contact");
            point.TheoCentroid = getTargetPointForProbeHold(executionManager);
            point.TheoVector = (Point3)SupportPointVector.Clone();

            sendDebugMessage("RoughnessScan: Begin probe hold...");
            probeHold.ProbeHoldBegin(point, executionManager.MoveSpeed, DeflectionDistance, contactPoints.Add, this, UseSelfCentering);
            executionManager.WaitForAllObjectsToExecute();
            sendDebugMessage("RoughnessScan: Begin probe hold completed.");
        }

        /// <summary>
        /// Releases the hold at the same target the begin call used, recomputed from the same
        /// properties and with the same self-centering flag.
        /// </summary>
        private void pinHoldEnd(IExecutionManager executionManager)
        {
            if (!(executionManager is IProbeHold probeHold))
            {
                throw new Exception(Properties.Resources.FailedToHoldProbe);
            }

            IPoint point = ToolkitFactory.GetInstance().CreateIPoint("Contact");
            point.TheoCentroid = getTargetPointForProbeHold(executionManager);
            point.TheoVector = (Point3)SupportPointVector.Clone();

            sendDebugMessage("RoughnessScan: End probe hold...");
            probeHold.ProbeHoldEnd(point, UseSelfCentering);
            executionManager.WaitForAllObjectsToExecute();
            sendDebugMessage("RoughnessScan: End probe hold completed.");
        }

        /// <summary>
        /// Gets or creates the ScanLine child, lays it out for the roughness sensor and scans it.
        /// When no line can be made, the scan is skipped but the wait still runs.
        /// </summary>
        private void needleScan(IExecutionManager executionManager)
        {
            sendDebugMessage("RoughnessScan: Begin roughness needle scan...");
            IMeasuredLine line = createMeasuredLine(executionManager);

            if (line != null)
            {
                setupMeasuredLineForRoughnessSensor(ref line);

                scan(executionManager, ref line);
            }

            executionManager.WaitForAllObjectsToExecute();
            sendDebugMessage("RoughnessScan: End roughness needle scan.");
        }

        /// <summary>
        /// Same flow as needleScan, except that the line is laid out from the support and direction
        /// points for the CWS sensor.
        /// </summary>
        private void cwsScan(IExecutionManager executionManager)
        {

            sendDebugMessage("RoughnessScan: Begin roughness cws scan...");
            IMeasuredLine line = createMeasuredLine(executionManager);

            if (line != null)
            {
                setupMeasuredLineForCWSSensor(ref line);

                scan(executionManager, ref line);
            }

            executionManager.WaitForAllObjectsToExecute();
            sendDebugMessage("RoughnessScan: End roughness cws scan.");
        }

        /// <summary>
        /// Attaches a strategy to the line and then executes the line itself; the strategy only
        /// configures how the line is measured. For a CWS sensor, the execution manager's point
        /// density is replaced by this command's PointDensity and restored after the wait.
        /// </summary>
        private void scan(IExecutionManager executionManager, ref IMeasuredLine line)
        {
            if (executionManager.ActiveSensor is IRoughnessSensor)
            {
                IRoughnessScanningStrategy roughnessScanningStrategy = createRoughnessScanningStrategy(executionManager, line);

                if (roughnessScanningStrategy != null)
                {
                    setupRoughnessScanningStrategy(executionManager, line, ref roughnessScanningStrategy);

                    executionManager.Execute((Optional.IExecute)line);
                }
            }
            else if (executionManager.ActiveSensor is ICWSSensor)
            {
                // The manager's own density is saved so it can be put back once the CWS scan has
                // finished.
                double pointDensity = executionManager.PointDensity;
                executionManager.PointDensity = PointDensity;

                if (cwsScanMode == CWSScanModeEnum.LINEAROPENSCAN)
                {
                    IScanningStrategy linearScanningStrategy = createLinearOpenScanningStrategy(executionManager, line);

                    if (linearScanningStrategy != null)
                    {
                        setupLinearOpenScanningStrategy(line, ref linearScanningStrategy);

                        executionManager.Execute((Optional.IExecute)line);
                    }
                }
                else if (cwsScanMode == CWSScanModeEnum.DEFINEDSCAN)
                {
                    IScanningStrategy definedScanningStrategy = createDefinedPathScanningStrategy(executionManager, line);

                    if (definedScanningStrategy != null)
                    {
                        setupDefinedScanningStrategy(ref definedScanningStrategy);

                        executionManager.Execute((Optional.IExecute)line);
                    }
                }

                executionManager.WaitForAllObjectsToExecute();
                executionManager.PointDensity = pointDensity;
            }
        }

        //----------------------------------- Roughness Scanning Strategy Start --------------------------

        private IRoughnessScanningStrategy createRoughnessScanningStrategy(IExecutionManager executionManager, IMeasuredLine line)
        {
            // Looks up the named roughness strategy for the line and sensor, applies it to the
            // line, then reads back the strategy the line now has selected. A strategy of another
            // type gives null, and scan then skips execution.
            IStrategyManager strategyManager = executionManager.PartProgramManager.StrategyManager;
            strategyManager.SynchStrategy((IToolkitCommand)line,
                strategyManager.GetStrategy((IToolkitCommand)line, getActiveSensor(executionManager), BaseToolkitStrategiesStrings.ROUGHNESS_SCAN_STRATEGY));

            return strategyManager.GetSelectedStrategy((IToolkitCommand)line) as IRoughnessScanningStrategy;
        }

        /// <summary>
        /// Inch inputs are converted to millimetres before they reach the roughness strategy, while
        /// scan speed is passed as stored. Point density is points per millimetre: a spacing of
        /// 0.0005 mm gives 2000.
        /// </summary>
        private void setupRoughnessScanningStrategy(IExecutionManager executionManager, IMeasuredLine line, ref IRoughnessScanningStrategy rghStrategy)
        {
            rghStrategy.StartPointOffset = isPartProgramInUnitInch()
                ? RoughnessMath.ConvertFromInchToMm(StartPointOffset) : StartPointOffset;
            rghStrategy.ScanSpeed = ScanSpeed;
            double pointDistance = isPartProgramInUnitInch()
                ? RoughnessMath.ConvertFromInchToMm(PointDistance) : PointDistance;
            rghStrategy.PointDensity = 1.0 / pointDistance;
        }

        //----------------------------------- CWS Needle Scanning Strategy Start --------------------------

        private IScanningStrategy createLinearOpenScanningStrategy(IExecutionManager executionManager, IMeasuredLine line)
        {
            // Same lookup-apply-read-back pattern as the roughness strategy, with the linear open
            // scan strategy name.
            IStrategyManager strategyManager = executionManager.PartProgramManager.StrategyManager;
            strategyManager.SynchStrategy((IToolkitCommand)line,
                strategyManager.GetStrategy((IToolkitCommand)line, getActiveSensor(executionManager), BaseToolkitStrategiesStrings.LINEAR_OPEN_SCAN_STRATEGY));

            return strategyManager.GetSelectedStrategy((IToolkitCommand)line) as IScanningStrategy;
        }

        /// <summary>
        /// Turns filtering off and copies density, speed, prehit and retract distances. For a
        /// LinearOpenScan it also forces the command's speed, clears the control points, sets the
        /// direction and end vectors to the line direction and the initial vector to the surface
        /// normal, and uses no boundary with a single crossing.
        /// </summary>
        private void setupLinearOpenScanningStrategy(IMeasuredLine line, ref IScanningStrategy scanningStrategy)
        {
            scanningStrategy.Set("FilterType", FilterTypeEnum.NO_FILTER);
            scanningStrategy.PointDensity = PointDensity;
            scanningStrategy.ScanSpeed = ScanSpeed;
            scanningStrategy.PrehitDistance = PrehitDistance;
            scanningStrategy.RetractDistance = RetractDistance;

            if (scanningStrategy is LinearOpenScan linearOpenScan)
            {
                linearOpenScan.OverrideScanSpeed = true;
                linearOpenScan.ControlPoints = null;
                linearOpenScan.DirectionVector = line.TheoLineVector;
                linearOpenScan.InitialVector = line.SurfaceVector;
                linearOpenScan.EndVector = line.TheoLineVector;
                linearOpenScan.BoundaryType = BOUNDARYTYPE.BOUNDARYTYPE_NONE;
                linearOpenScan.Crossings = 1;
            }
        }

        //----------------------------------- CWS Defined Path Scanning Strategy Start --------------------------

        private IScanningStrategy createDefinedPathScanningStrategy(IExecutionManager executionManager, IMeasuredLine line)
        {
            // Same lookup-apply-read-back pattern, with the defined scan strategy name.
            IStrategyManager strategyManager = executionManager.PartProgramManager.StrategyManager;
            strategyManager.SynchStrategy((IToolkitCommand)line,
                strategyManager.GetStrategy((IToolkitCommand)line, getActiveSensor(executionManager), BaseToolkitStrategiesStrings.DEFINED_SCAN_STRATEGY));

            return strategyManager.GetSelectedStrategy((IToolkitCommand)line) as IScanningStrategy;
        }

        /// <summary>
        /// Only a DefinedScan is configured. Scan parameters are overridden, probe compensation is
        /// off, and the path is six evenly spaced points along the line.
        /// </summary>
        private void setupDefinedScanningStrategy(ref IScanningStrategy scanningStrategy)
        {
            if (scanningStrategy is DefinedScan definedScan)
            {
                definedScan.OverrideScanParameters = true;
                definedScan.ProbeCompensation = false;
                definedScan.MoveSpeed = MoveSpeed;
                definedScan.ScanSpeed = ScanSpeed;
                definedScan.PointDensity = PointDensity;
                definedScan.PrehitDistance = PrehitDistance;
                definedScan.RetractDistance = RetractDistance;
                definedScan.DefinedPathPoints = createDefinedPathPointsList(DefinedPathPointNumber);
            }
        }

        /// <summary>
        /// Places pointNumber points from SupportPoint toward DirectionPoint, each carrying
        /// SupportPointVector, with the last point exactly Lt away. For six points and Lt 4.8, the
        /// step is 0.96 and points fall at 0, 0.96, 1.92, 2.88, 3.84 and 4.8.
        /// </summary>
        private List<IPoint> createDefinedPathPointsList(int pointNumber=0)
        {
            double length = isPartProgramInUnitInch() ? RoughnessMath.ConvertFromInchToMm(Lt) : Lt;
            // A count of 0 means deriving it from the length in millimetres. Above 0.2 mm that is
            // ten points per millimetre, for example 48 for 4.8 mm; otherwise it is two points, so
            // the step divisor stays at least 1.
            if (pointNumber==0)
            {
                pointNumber = (length > 0.2) ? (int)(length * 10) : 2;
            }

            List<IPoint> definedPathPoints = new List<IPoint>();
            Point3 lineDir = DirectionPoint - SupportPoint;
            lineDir.Normalize();

            Point3 step = lineDir * (Lt / (pointNumber - 1));
            Point3 position = SupportPoint;

            for (int index = 0; index < pointNumber; index++)
            {
                definedPathPoints.Add(
                    ToolkitFactory.GetInstance().CreateIPoint("CONTACT", position, SupportPointVector));
                position += step;
            }

            return definedPathPoints;
        }

        //----------------------------------- CWS Needle Scanning End --------------------

        public ISensor getActiveSensor(IExecutionManager executionManager) {
            // Prefers the sensor active in execution and falls back to the sensor the part program
            // assigns to this command.
            return executionManager.ActiveSensor ?? executionManager.PartProgramManager.GetSensor(this);
        }

        private IMeasuredLine createMeasuredLine(IExecutionManager executionManager)
        {
            // Every scan works on the child data item named ScanLine, kept serialized.
            return getMeasuredLine("ScanLine", true, executionManager.PartProgramManager.CommandManager);
        }

        /// <summary>
        /// Returns the stored child line under the given name. A new ExecutingLine command replaces
        /// it when the stored item is missing or is not both executable and a toolkit command. A
        /// new line gets the name as its ID and is added as a data item, serialized as requested;
        /// null is returned when creation yields no such command.
        /// </summary>
        private IMeasuredLine getMeasuredLine(string name, bool serialized, ICommandManager commandManager)
        {
            IMeasuredLine measuredLine = Get(name) as IMeasuredLine;

            if (measuredLine is null || !(measuredLine is Optional.IExecute) || !(measuredLine is IToolkitCommand) || measuredLine == null)
            {
                measuredLine = commandManager.CreateCommand(ToolkitFactory.GetInstance().CreateIOD("ExecutingLine")) as IMeasuredLine;

                if (measuredLine != null && measuredLine is Optional.IExecute && measuredLine is IToolkitCommand && measuredLine != null)
                {
                    (measuredLine as IToolkitCommand).Set("ID", name);
                    Add(measuredLine, ToolkitFactory.GetInstance().CreateIMetaData(name, false, serialized, false));
                }
                else
                {
                    measuredLine = null;
                }
            }

            // Each call reattaches this command as parent and marks the ID metadata CopyToNew, for
            // an existing line as well as a new one.
            if (measuredLine != null)
            {
                (measuredLine as IToolkitCommand).ParentCommand = this;
                (measuredLine as IToolkitCommand).GetMetaData("ID").CopyToNew = true;
            }

            return measuredLine;
        }

        /// <summary>
        /// Throws when the assigned sensor is not a roughness sensor, which DoExecute reports as a
        /// failure. Otherwise it fills the line's direction, surface vector, start point and length
        /// Lt for the selected surface type.
        /// </summary>
        private void setupMeasuredLineForRoughnessSensor(ref IMeasuredLine line)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            if (roughnessSensor == null)
            {
                throw new Exception(Properties.Resources.MissingRoughnessSensor);
            }

            if (SurfaceType == SurfaceTypeEnum.Plane)
            {
                Point3 originalLine = (Point3)ScanLineVector.Clone();
                line.TheoLineVector = originalLine;

                Point3 originalSurface = (Point3)SupportPointVector.Clone();
                line.SurfaceVector = originalSurface;

                // For a plane, the frame sits at SupportPoint with the surface normal and is
                // turned onto the scan line. The start lies StartPointOffset plus the sensor's X
                // pin-to-needle offset along that line, and the Y offset across it.
                Transform cs = new Transform(originalSurface, SupportPoint);
                cs.Rotate(originalLine, Transform.WorkPlanes.UNDEFINED);
                line.TheoStartPoint = cs.TransformPointBack(new Point3(StartPointOffset + roughnessSensor.PinToNeedleOffsetX, roughnessSensor.PinToNeedleOffsetY, 0));

                line.TheoLength = Lt;
            }
            else if (SurfaceType == SurfaceTypeEnum.SmallHole)
            {
                // For a small hole, the surface vector points from DirectionPoint to SupportPoint,
                // and the frame at SupportPoint is turned onto the opposite direction. The start
                // lies at the hole radius, StrokeLength minus StartPointOffset deep along negative
                // local Z.
                Point3 originalLine = (Point3)ScanLineVector.Clone();
                line.TheoLineVector = originalLine;

                Point3 originalSurface = SupportPoint - DirectionPoint;
                originalSurface.Normalize();
                line.SurfaceVector = originalSurface;

                Transform cs = new Transform(SupportPointVector, SupportPoint);
                cs.Rotate(-1.0 * originalSurface, Transform.WorkPlanes.UNDEFINED);
                line.TheoStartPoint = cs.TransformPointBack(new Point3(SmallHoleDiameter / 2, 0,
                    -1.0 * (roughnessSensor.StrokeLength - StartPointOffset)));
                line.TheoLength = Lt;
            }
        }

        /// <summary>
        /// Returns without touching the line when the assigned sensor is not CWS. Otherwise the
        /// line runs Lt from a copy of SupportPoint toward DirectionPoint, with SupportPointVector
        /// as its surface normal and no StartPointOffset applied.
        /// </summary>
        private void setupMeasuredLineForCWSSensor(ref IMeasuredLine line)
        {
            ICWSSensor cwsSensor = CommandManager.PartProgramManager.GetSensor(this) as ICWSSensor;
            if (cwsSensor == null)
            {
                return;
            }

            Point3 originalLine = DirectionPoint - SupportPoint;
            originalLine.Normalize();
            line.TheoLineVector = originalLine;

            Point3 originalSurface = (Point3)SupportPointVector.Clone();
            line.SurfaceVector = originalSurface;

            line.TheoStartPoint = (Point3)SupportPoint.Clone();
            line.TheoLength = Lt;
        }

        /// <summary>
        /// Builds a new transform on every call: the current alignment's CAD-to-part data, or a
        /// default Transform when no alignment is found. Unlike CADToPartTransform, it caches
        /// nothing.
        /// </summary>
        public ITransform getCadToPartTransform()
        {
            ITransform transform = new Transform();
            IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
            if (alignment != null)
            {
                transform = new Transform(alignment.CADToPart.Data);
            } 
            return transform;
        }

        #endregion

        #region Internal Commands

        /// <summary>
        /// Empties the child list, creating it first when needed, then fills it again with the
        /// ScanLine child.
        /// </summary>
        public void createInternalCommands()
        {
            if (m_CmdsContainer is null)
            {
                m_CmdsContainer = new List<IToolkitCommand>();
            }
            else
            {
                m_CmdsContainer.Clear();
            }

            createInternalFeatures();
        }

        private void createInternalFeatures()
        {
            // getMeasuredLine creates the line on first use, so after this call the command holds
            // a ScanLine data item unless creation failed.
            IToolkitCommand cmd = (IToolkitCommand)getMeasuredLine("ScanLine", true, CommandManager);
            if (cmd != null)
            {
                m_CmdsContainer.Add(cmd);
            }
        }

        /// <summary>
        /// Collects heights from the executed ScanLine and returns false, keeping the old values,
        /// when the user stops at a verification warning. For a CWS sensor, back-and-forth points
        /// at the ends are removed, the slice inside Lt is taken, and RoughnessMath resamples
        /// heights along SupportPointVector at PointDistance. For other sensors, each measured
        /// centroid's Z is used directly.
        /// </summary>
        public bool updateMeasuredValues()
        {
            IMeasuredLine line = getMeasuredLine("ScanLine", true, CommandManager);

            List<double> zList = new List<double>();

            if (CommandManager?.PartProgramManager?.GetSensor(this) is ICWSSensor)
            {
                IMathToolsManager math = CommandManager?.PartProgramManager?.MathToolsManager;
                Point3 lineDir = DirectionPoint - SupportPoint;
                lineDir.Normalize();

                // The line direction and the unit flag are passed along so the helper can judge
                // which end points run back and forth.
                List<IPoint> scanPoints = RoughnessMath.removeBackAndForthPointsOnTheEnds(
                    lineDir, line.DataPoints, isPartProgramInUnitInch());

                // Picks the first and last point lying within Lt. For a result of (3, 9), the
                // range below keeps seven points, indices 3 through 9.
                var startEndIndex = RoughnessMath.getStartEndPointIndexInLt(Lt, scanPoints);
                // The helper gives the first and the last index; GetRange takes a start and a count.
                var scanPointsInRange = scanPoints.GetRange(startEndIndex.Item1, startEndIndex.Item2 - startEndIndex.Item1 + 1);
                if (!verifyScanData(scanPointsInRange))
                {
                    return false;
                }

                zList = RoughnessMath.generateZValuesForEvaluation(math,
                    scanPointsInRange, SupportPointVector, Lt, PointDistance, true);
            }
            else
            {
                if (!verifyScanData(line.DataPoints))
                {
                    return false;
                }

                zList = line.DataPoints.Select(dataPoint => dataPoint.MeasCentroid.Z).ToList();
            }

            // The stored list and the dump file are only replaced once verification has passed,
            // and both get the same values.
            MeasuredValues.Clear();
            MeasuredValues.AddRange(zList);

            writeDumpResultFile(zList);

            return true;
        }

        /// <summary>
        /// Warns when the point count falls short of Lt / PointDistance, for example 4.8 / 0.0005 =
        /// 9600 expected points. Only when the count is accepted does it compare the distance
        /// between the first and last measured centroids with Lt. The user continues with Yes, No
        /// returns false, and with no warning it returns true without asking.
        /// </summary>
        private bool verifyScanData(List<IPoint> scanPoints)
        {
            string warningMessage = string.Empty;
            var pointCountVerification = RoughnessMath.verifyPointCount(scanPoints.Count, (int)(Lt / PointDistance));
            if (!pointCountVerification.Item1)
            {
                warningMessage = string.Format(Properties.Resources.FewPointsWarning, (int)(Lt / PointDistance), scanPoints.Count);
            }
            else
            {
                var scanLengthVerification = RoughnessMath.verifyScanLength(scanPoints[0].MeasCentroid, scanPoints[scanPoints.Count - 1].MeasCentroid, Lt);
                if (!scanLengthVerification.Item1)
                {
                    // The length warning shows the measured length with two decimals and Lt, both
                    // in the program's unit.
                    string scanLengthUnit = isPartProgramInUnitInch() ? Properties.Resources.UnitInch : Properties.Resources.UnitMm;
                    warningMessage = $"{scanLengthVerification.Item2.ToString("0.00")}{scanLengthUnit} " +
                        $"{Properties.Resources.ShortLineWarning} ({Lt}{scanLengthUnit}).";
                }
            }

            if (!string.IsNullOrEmpty(warningMessage) &&
                MessageBox.Show(warningMessage + "\r\n\n" + Properties.Resources.ContinueCreationQuestion,
                Properties.Resources.RoughnessScanCommandDescription,
                MessageBoxButton.YesNo, MessageBoxImage.Exclamation) == MessageBoxResult.No)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Writes one value per line to ScanResult.txt in a RoughnessScan folder under the temp
        /// path, creating the folder when needed. A StreamWriter opened on a path overwrites an
        /// existing file, so only the latest result is kept.
        /// </summary>
        private void writeDumpResultFile(IEnumerable<double> measuredValues)
        {
            string path = Path.Combine(Path.GetTempPath(), "RoughnessScan");
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            using (StreamWriter dumpFile = new StreamWriter(Path.Combine(path, "ScanResult.txt")))
            {
                foreach (double measuredValue in measuredValues)
                {
                    dumpFile.WriteLine(measuredValue);
                }
                dumpFile.Close();
            }
        }

        #endregion

        #region IRoughness

        public WPFToolkitForm Dialog
        {
            get { return m_Dialog; }
        }

        public string Template
        {
            get { return "RoughnessScan.xml"; }
        }

        #endregion

        #region EditorVisibility support

        public int SupportedProbeTypes
        {
            get { return PCDMISProbeTypes.PT_ROUGHNESS | PCDMISProbeTypes.PT_NONCONTACT_LASER_SPOT; }
        }

        #endregion

        #region CADtoPart -> PartPositionTransformation

        /// <summary>
        /// Built from the current alignment on first read, or left as a default Transform when none
        /// is found, and then cached. Assigning null through the setter makes the next read rebuild
        /// it.
        /// </summary>
        public ITransform CADToPartTransform
        {
            get
            {
                if (cad2PartTransform is null)
                {
                    ITransform transform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        transform = new Transform(alignment.CADToPart.Data);
                    }

                    cad2PartTransform = transform;
                }

                return cad2PartTransform;
            }
            set { cad2PartTransform = value; }
        }

        #endregion

        #region MachineToPart -> ActualMachine

        /// <summary>
        /// Same lazy pattern as CADToPartTransform but from the alignment's machine-to-part data.
        /// The cache is not refreshed on its own when the alignment changes; it must be reset
        /// through the setter.
        /// </summary>
        public ITransform MachineToPartTransform
        {
            get
            {
                if (machine2PartTransform is null)
                {
                    ITransform transform = new Transform();
                    IAlignment alignment = CommandManager?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null)
                    {
                        transform = new Transform(alignment.MachineToPart.Data);
                    }

                    machine2PartTransform = transform;
                }

                return machine2PartTransform;
            }
            set { machine2PartTransform = value; }
        }

        #endregion

        #region Schema 66 support

        /// <summary>
        /// Accepts any schema number of 6600 or higher: 6600 and 7000 pass, 6599 does not.
        /// </summary>
        public bool IsSchemaSupported(long schema)
        {
            return schema >= 6600;
        }

        #endregion

        #region IDrawable

        /// <summary>
        /// Clears earlier drawing and draws the scan line in black, labelled with the ID. Only
        /// ProbeType BMT maps to 0 and follows the needle geometry. Every other probe type, laser
        /// spot and NONE included, is drawn as Lt from SupportPoint toward DirectionPoint.
        /// </summary>
        public void Draw()
        {
            int probeType = (ProbeType == ProbeType.BMT) ? 0 : 1;

            Point3 start = new Point3();
            Point3 end = new Point3();

            Transform cs = new Transform(SupportPointVector, SupportPoint);

            if (probeType == 0)
            {
                IRoughnessSensor sensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
                // Fallback needle offsets and stroke length used when no roughness sensor is
                // assigned. The cone values are fixed here rather than read from user settings.
                double sensorPinToNeedleOffset1 = 3;
                double sensorPinToNeedleOffset2 = 0;
                double sensorStrokeLength = 0;
                double coneSmallDiameter = 4.5;
                double coneLargeDiameter = 10.0;
                double coneLength = 6.0;
                if (sensor != null)
                {
                    sensorPinToNeedleOffset1 = sensor.PinToNeedleOffsetX;
                    sensorPinToNeedleOffset2 = sensor.PinToNeedleOffsetY;
                    sensorStrokeLength = sensor.StrokeLength;
                }

                switch (SurfaceType)
                {
                    // Same start point as the plane layout of the measured line, then Lt along
                    // ScanLineVector.
                    case SurfaceTypeEnum.Plane:
                        cs.Rotate(ScanLineVector);
                        start = cs.TransformPointBack(new Point3(sensorPinToNeedleOffset1 + StartPointOffset, sensorPinToNeedleOffset2, 0));
                        end = start + Lt * ScanLineVector;
                        break;

                    case SurfaceTypeEnum.SmallHole:
                        Point3 h2s = DirectionPoint - SupportPoint;
                        h2s.Normalize();
                        cs.Rotate(h2s);
                        // The depth adds the self-centering depth of the fixed cone to the stroke
                        // length minus StartPointOffset. For a hole of 7, the cone term is 6 × 2.5
                        // / 5.5 ≈ 2.73.
                        double zOffset = calculateSelfCenteringDepth(
                            SmallHoleDiameter, coneLargeDiameter, coneSmallDiameter, coneLength);
                        start = cs.TransformPointBack(new Point3(SmallHoleDiameter / 2,
                            0, -1.0 * (zOffset + sensorStrokeLength - StartPointOffset)));
                        end = start + Lt * ScanLineVector;
                        break;
                }
            }
            else if (probeType == 1)
            {
                // For non-needle probes, the frame is turned onto the line direction and the line
                // runs from its origin to Lt along local X.
                Point3 lineDir = DirectionPoint - SupportPoint;
                lineDir.Normalize();
                cs.Rotate(lineDir);
                start = cs.TransformPointBack(new Point3(0, 0, 0));
                end = cs.TransformPointBack(new Point3(Lt, 0, 0));
            }

            DrawManager dm = new DrawManager(this);
            dm.clearDraw();
            dm.drawScanLine(start, end, System.Drawing.Color.Black, ID, true);
        }

        #endregion

        #region ProximitySupport

        /// <summary>
        /// True only when the active sensor, or failing that the assigned one, is a roughness or
        /// CWS sensor and the settings are not in manual mode.
        /// </summary>
        public bool isSupported()
        {
            ISensor sensor = CommandManager.PartProgramManager.ExecutionManager.ActiveSensor
                ?? CommandManager.PartProgramManager.ExecutionManager.PartProgramManager.GetSensor(this);
            bool isRoughnessProbe = sensor is IRoughnessSensor;
            bool isCWSProbe = sensor is ICWSSensor;
            bool isPgmMode = true;
            bool isNotManualMode = !CommandManager.PartProgramManager.CurrentSettings.ManualMode;

            return (isRoughnessProbe || isCWSProbe) && isNotManualMode && isPgmMode;
        }

        #endregion

        #region BoundingBox Support

        public int BoundingBoxMotionIsActive
        {
            get { return (int)Get(BoundingBoxMotionIsActiveKey); }
            set { Set(BoundingBoxMotionIsActiveKey, value); }
        }

        public int BoundingBoxStartFace
        {
            get { return (int)Get(BoundingBoxStartFaceKey); }
            set { Set(BoundingBoxStartFaceKey, value); }
        }

        public int BoundingBoxEndFace
        {
            get { return (int)Get(BoundingBoxEndFaceKey); }
            set { Set(BoundingBoxEndFaceKey, value); }
        }

        public Point3 BoundingBoxPoint
        {
            // The bounding box is anchored at the support point.
            get { return SupportPoint; }
        }

        #endregion

        /// <summary>
        /// Depth along the cone at which its diameter equals the hole diameter, by linear
        /// interpolation between the small and large diameters. A hole of 7 on a 4.5 to 10 cone of
        /// height 4 gives 4 × 2.5 / 5.5 ≈ 1.82, and a hole equal to the small diameter gives 0.
        /// </summary>
        public double calculateSelfCenteringDepth(double holeDiameter, double coneLargeDiameter, double coneSmallDiameter, double coneHeight)
        {
            return coneHeight * (holeDiameter - coneSmallDiameter) / (coneLargeDiameter - coneSmallDiameter);
        }

        /// <summary>
        /// Uses the current command when it is a valid alignment. Otherwise it searches backward
        /// from the current command with getAlignment, which stores the first valid alignment
        /// found. CurrentAlignment keeps its previous value when none turns up.
        /// </summary>
        public void getAlignmentsFromPartProgram()
        {
            IAlignment currentCommand = CommandManager.PartProgramManager.CurrentCommand as IAlignment;
            if (currentCommand != null && currentCommand.IsValid)
            {
                CurrentAlignment = currentCommand;
                return;
            }

            CommandManager.PartProgramManager.FindCommandBefore(getAlignment, CommandManager.PartProgramManager.CurrentCommand);
        }

        /// <summary>
        /// Both angle tolerances come from user settings under Roughness and fall back to 0.3
        /// degrees. Every GetTipAngles call in the class reads them.
        /// </summary>
        public double getScanVectorTolAngleInDegree()
        {
            return RoughnessRegistryService.GetUserSetting("Roughness", "ScanVectorTolAngleInDegree", 0.3);
        }

        public double getNormalVectorTolAngleInDegree()
        {
            return RoughnessRegistryService.GetUserSetting("Roughness", "NormalVectorTolAngleInDegree", 0.3);
        }

        /// <summary>
        /// Callback for the backward search: it returns false to end the search and true to go on.
        /// A null command ends it, a command with an empty ID is passed over, and the first valid
        /// alignment is stored and ends it.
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

            IAlignment alignment = cmd as IAlignment;
            if (alignment != null && alignment.IsValid)
            {
                CurrentAlignment = alignment;
                return false;
            }

            return true;
        }

        public void unselectAllCadElements()
        {
            CommandManager.PartProgramManager.CADManager.CADElemsUnSelectAll(true);
        }

        /// <summary>
        /// False when no settings exist; only the MINCH unit counts as inch.
        /// </summary>
        public bool isPartProgramInUnitInch()
        {
            bool isMinch = false;

            if (CommandManager?.PartProgramManager?.CurrentSettings != null)
            {
                isMinch = CommandManager.PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.MINCH;
            }
            return isMinch;
        }

        /// <summary>
        /// Reports whether the backward search from this command hands the callback at least one
        /// command; the callback ends the search on its first call. The insertion helpers use this
        /// to decide between placing commands before this command or after the current one.
        /// </summary>
        public bool isInEditMode()
        {
            bool isEdit = false;

            CommandManager.PartProgramManager.FindCommandBefore(cmd =>
            {
                isEdit = true;
                return false;
            }, this);

            return isEdit;
        }

        /// <summary>
        /// Reads the flag from the current command when it is a clearance-plane command. Otherwise
        /// it uses the nearest such command found searching backward from the current command, and
        /// false when there is none.
        /// </summary>
        public bool isClearPlaneOn()
        {
            bool isClearPlaneOn = false;

            if (CommandManager.PartProgramManager.CurrentCommand is IClearancePlane)
            {
                return (CommandManager.PartProgramManager.CurrentCommand as IClearancePlane).ClearancePlaneOn;
            }

            CommandManager.PartProgramManager.FindCommandBefore(cmd =>
            {
                if (cmd is IClearancePlane clearancePlane)
                {
                    isClearPlaneOn = clearancePlane.ClearancePlaneOn;
                    return false;
                }
                return true;
            }, CommandManager.PartProgramManager.CurrentCommand);

            return isClearPlaneOn;
        }

        /// <summary>
        /// In edit mode the callback ends the search after its first call, so only the first
        /// command handed back from this one is tested. Outside edit mode, only the current command
        /// is checked.
        /// </summary>
        public bool doesMoveClearPlaneExist()
        {
            if (isInEditMode())
            {
                bool moveClearPlaneExist = false;
                CommandManager.PartProgramManager.FindCommandBefore(cmd =>
                {
                    if (cmd is IMoveClearancePlane)
                    {
                        moveClearPlaneExist = true;
                    }
                    return false;
                }, this);
                return moveClearPlaneExist;
            }

            return CommandManager.PartProgramManager.CurrentCommand is IMoveClearancePlane;
        }

        /// <summary>
        /// Maps a roughness sensor to BMT, a CWS sensor to CWS and anything else, null included, to
        /// NONE. It also stores the result in ProbeType, which Draw reads.
        /// </summary>
        public ProbeType getProbeType()
        {
            ISensor sensor = CommandManager.PartProgramManager.GetSensor(this);

            ProbeType probeType = (sensor is IRoughnessSensor)
                ? ProbeType.BMT
                : (sensor is ICWSSensor)
                    ? ProbeType.CWS
                    : ProbeType.NONE;

            ProbeType = probeType;

            return probeType;
        }

        /// <summary>
        /// For BMT, collects needle offsets, stroke length and cone geometry in program units, plus
        /// the tip vectors converted from machine to part coordinates with CurrentAlignment. For
        /// other probes, it converts only the active tip orientation and copies the frequency
        /// options a laser spot sensor offers. Calling getProbeType also refreshes ProbeType.
        /// </summary>
        public SensorTipInfo getSensorTipInfo()
        {
            SensorTipInfo sensorTipInfo = new SensorTipInfo();
            ISensor sensor = CommandManager.PartProgramManager.GetSensor(this);

            if (getProbeType() == ProbeType.BMT)
            {
                if (sensor is IRoughnessSensor roughnessSensor)
                {
                    sensorTipInfo.SensorNeedleToPinOffset1 = roughnessSensor.PinToNeedleOffsetX;
                    sensorTipInfo.SensorNeedleToPinOffset2 = roughnessSensor.PinToNeedleOffsetY;
                    sensorTipInfo.SensorStrokeLength = roughnessSensor.StrokeLength;
                    string registryPartCommand = "Roughness";
                    sensorTipInfo.ConeSmallDiameter = isPartProgramInUnitInch() 
                        ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeSmallDiameterInMM", 4.5) / 25.4 
                        : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeSmallDiameterInMM", 4.5);
                    sensorTipInfo.ConeLargeDiameter = isPartProgramInUnitInch() 
                        ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLargeDiameterInMM", 10.0) / 25.4 
                        : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLargeDiameterInMM", 10.0);
                    sensorTipInfo.ConeLength = isPartProgramInUnitInch()
                        ? RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLengthInMM", 4.0) / 25.4 
                        : RoughnessRegistryService.GetUserSetting(registryPartCommand, "ConeLengthInMM", 4.0);

                }

                // The tip normal and scan vectors are only filled when the assigned tip is a
                // roughness tip; otherwise they keep their defaults.
                if (CommandManager.PartProgramManager.GetTip(this) is IRoughnessTip roughnessTip)
                {
                    RoughnessTransform pointTransform = new RoughnessTransform(CurrentAlignment);
                    sensorTipInfo.TipNormalVector =
                        pointTransform.transformVector(TransformModeEnum.MachineToPart, roughnessTip.TipOrientation);
                    sensorTipInfo.TipScanVector =
                        pointTransform.transformVector(TransformModeEnum.MachineToPart, roughnessTip.ScanVector);
                }

            }
            else
            {
                if (sensor != null)
                {
                    RoughnessTransform pointTransform = new RoughnessTransform(CurrentAlignment);
                    sensorTipInfo.TipNormalVector =
                        pointTransform.transformVector(TransformModeEnum.MachineToPart, sensor.ActiveTip.TipOrientation);
                }

                if (sensor is ILaserSpotSensor laserSpotSensor && laserSpotSensor.FrequencyOptions != null)
                {
                    sensorTipInfo.FrequencyOptions = laserSpotSensor.FrequencyOptions.ToList();
                }
            }

            return sensorTipInfo;
        }

        /// <summary>
        /// Returns only the machine position; the vector and part-coordinate outputs are read and
        /// dropped. The cast throws if the execution manager cannot read positions.
        /// </summary>
        public Point3 readMachinePosition()
        {
            IExecutionManager exm = CommandManager.PartProgramManager.ExecutionManager;
            Point3 machinePosition = new Point3();
            Point3 machineVector = new Point3();
            Point3 partPosition = new Point3();
            Point3 partVector = new Point3();
            ((IReadMachinePosition)exm).ReadMachinePosition(ref machinePosition, ref machineVector, ref partPosition, ref partVector);
            return machinePosition;
        }

        /// <summary>
        /// Searches backward from the current command, passing over clearance-plane moves, and
        /// returns an active-tip command only when it is the first command after them; any other
        /// command ends the search with null. Outside edit mode, a current active-tip command is
        /// returned directly. The backward search runs only when the current command is a
        /// clearance-plane move, and otherwise the result is null.
        /// </summary>
        public IToolkitCommand findActiveTip()
        {
            IToolkitCommand activeTip = null;

            if (isInEditMode())
            {
                CommandManager.PartProgramManager.FindCommandBefore(cmd =>
                {
                    if (cmd is IMoveClearancePlane)
                    {
                        return true;
                    }

                    if (cmd is ISetActiveTipCommand activeTipCmd)
                    {
                        activeTip = cmd;
                        return false;
                    }

                    return false;
                }, CommandManager.PartProgramManager.CurrentCommand);

                return activeTip;
            }

            if (CommandManager.PartProgramManager.CurrentCommand is ISetActiveTipCommand)
            {
                return CommandManager.PartProgramManager.CurrentCommand;
            }

            if (CommandManager.PartProgramManager.CurrentCommand is IMoveClearancePlane)
            {
                CommandManager.PartProgramManager.FindCommandBefore(cmd =>
                {
                    if (cmd is ISetActiveTipCommand activeProbe)
                    {
                        activeTip = cmd;
                        return false;
                    }
                    if (cmd is IMoveClearancePlane)
                    {
                        return true;
                    }

                    return false;
                }, CommandManager.PartProgramManager.CurrentCommand);
            }

            return activeTip;
        }

        /// <summary>
        /// Asks the part program manager to insert a clearance-plane move before this command.
        /// </summary>
        public void insertClearancePlaneMoveCommand()
        {
            CommandManager.PartProgramManager.InsertMoveClearancePlaneBefore(this);
        }

        /// <summary>
        /// True when no tip angles fit without the rotary table. It is also true when no roughness
        /// sensor is assigned, since the null-conditional call then yields null.
        /// </summary>
        public bool isRotaryMovementRequired(Point3 normalVector, Point3 scanVector)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();
            IList<double> tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, false, false, false, false);
            return tipAngles is null;
        }

        /// <summary>
        /// Computes tip angles with the rotary table allowed and creates a rotary-table move to the
        /// fourth angle, as an absolute rotation with no reference feature. In edit mode the move
        /// goes before this command, otherwise after the current command. Nothing is inserted when
        /// no angles are found or there is no current command.
        /// </summary>
        public void insertMoveRotaryTable(Point3 normalVector, Point3 scanVector)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();
            IList<double> tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, IsRotaryTableEnabled, false, false, false);
            if (tipAngles is null)
            {
                return;
            }
            double rotaryTableAngle = tipAngles[3];

            IMoveRotaryTable moveRotaryTable = (IMoveRotaryTable)((IPCDMISCommandManager)CommandManager).CreatePCDMISCommandEx(153, false);
            moveRotaryTable.ReferenceFeatureId = string.Empty;
            moveRotaryTable.RotationTypeW = RotationTypeEnum.ROT_ABSOLUTE;
            moveRotaryTable.OffsetAngleW = rotaryTableAngle;

            if (isInEditMode())
            {
                CommandManager.PartProgramManager.InsertBefore(moveRotaryTable, this);
            }
            else
            {
                IToolkitCommand currentCommand = CommandManager.PartProgramManager.CurrentCommand;
                if (currentCommand != null)
                {
                    CommandManager.PartProgramManager.InsertAfter(moveRotaryTable, currentCommand);
                }
            }
        }

        /// <summary>
        /// When wrist commands are needed, a rotary-table move is inserted first if the table is
        /// enabled and the tip cannot reach the orientation without it. The tip command follows,
        /// and each of the two is followed by a clearance-plane move when UseClearancePlane is set.
        /// </summary>
        public void insertAutoWrist()
        {
            if (areAutoWristCommandsRequired(SupportPointVector, ScanLineVector, IsRotaryTableEnabled))
            {
                if (IsRotaryTableEnabled && isRotaryMovementRequired(SupportPointVector, ScanLineVector))
                {
                    insertMoveRotaryTable(SupportPointVector, ScanLineVector);
                    if (UseClearancePlane)
                    {
                        insertClearancePlaneMoveCommand();
                    }
                }

                insertTipCommand(SupportPointVector, ScanLineVector);
                if (UseClearancePlane)
                {
                    insertClearancePlaneMoveCommand();
                }
            }
        }

        /// <summary>
        /// False when AutoWrist is off, and true when the active tip number differs from the one
        /// the surface type needs. Otherwise it compares the active A and B angles with the
        /// computed ones, plus the program's table angle when the table is enabled, using a 0.01
        /// tolerance; no solution gives false. For example, 45.000 against 45.005 counts as equal.
        /// </summary>
        private bool areAutoWristCommandsRequired(Point3 normalVector, Point3 scanVector, bool isRotaryTableEnabled)
        {
            if (AutoWrist == false)
            {
                return false;
            }

            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();

            getCurrentTipAnglesAndNumber(out double currentAngleA, out double currentAngleB, out int currentTipNumber);
            if (TipNumber!= currentTipNumber)
            {
                return true;
            }

            IList<double> tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, isRotaryTableEnabled, false, false, false);
            if (tipAngles is null)
            {
                return false;
            }

            if (isRotaryTableEnabled)
            {
                double currentRotaryTableAngle = getCurrentRotaryTableAngle();
                return Math.Abs(currentAngleA - tipAngles[0]) > 0.01 ||
                    Math.Abs(currentAngleB - tipAngles[1]) > 0.01 ||
                    Math.Abs(currentRotaryTableAngle - tipAngles[3]) > 0.01;
            }

            return Math.Abs(currentAngleA - tipAngles[0]) > 0.01 ||
                Math.Abs(currentAngleB - tipAngles[1]) > 0.01;
        }

        /// <summary>
        /// Defaults to angles 0 and tip 1 when no sensor or active tip is available, so a plane
        /// then never needs a tip change by number.
        /// </summary>
        private void getCurrentTipAnglesAndNumber(out double aAngle, out double bAngle, out int tipNumber)
        {
            aAngle = 0.0;
            bAngle = 0.0;
            tipNumber = 1;

            ISensor activeSensor = CommandManager.PartProgramManager.GetSensor(this);
            if (activeSensor?.ActiveTip != null)
            {
                aAngle = activeSensor.ActiveTip.AngleA;
                bAngle = activeSensor.ActiveTip.AngleB;
                tipNumber = activeSensor.ActiveTip.TipNumber;
            }
        }

        /// <summary>
        /// Finds the table angle in effect: the search starts at this command in edit mode,
        /// otherwise at the current command. That command's own angle is used if it is a
        /// rotary-table move, else the nearest one before it, and 0 when there is none.
        /// </summary>
        private double getCurrentRotaryTableAngle()
        {
            IToolkitCommand commandToStartRetrace = CommandManager.PartProgramManager.CurrentCommand;

            if (isInEditMode())
            {
                commandToStartRetrace = this;
            }

            if (commandToStartRetrace is IMoveRotaryTable moveRotaryTable)
            {
                return moveRotaryTable.OffsetAngleW;
            }

            double moveRotaryTableAngle = 0;

            CommandManager.PartProgramManager.FindCommandBefore(cmd =>
            {
                if (cmd is IMoveRotaryTable moveRotaryTableCommand)
                {
                    moveRotaryTableAngle = moveRotaryTableCommand.OffsetAngleW;
                    return false;
                }

                return true;
            }, commandToStartRetrace);

            return moveRotaryTableAngle;
        }

        /// <summary>
        /// Requires a supported sensor, and either AutoWrist on or a roughness tip already
        /// assigned.
        /// </summary>
        public bool isInsertionValid()
        {
            if (!isSupported())
            {
                return false;
            }

            return AutoWrist || CommandManager.PartProgramManager.GetTip(this) is IRoughnessTip;
        }

        /// <summary>
        /// Tries for angles without the rotary table first, and with the table only when that fails
        /// and the table is enabled. It inserts a roughness tip command with the A and B angles and
        /// the given vectors before this command, and does nothing when no angles are found.
        /// </summary>
        public void insertTipCommand(Point3 normalVector, Point3 scanVector)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();
            IList<double> tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, false, false, false, false);

            if (tipAngles is null && IsRotaryTableEnabled)
            {
                tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                    scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, IsRotaryTableEnabled, false, false, false);
            }

            if (tipAngles is null)
            {
                return;
            }

            double angleA = tipAngles[0];
            double angleB = tipAngles[1];
            double angleRT = tipAngles[2];

            CommandManager.PartProgramManager?.InsertRoughnessTipBefore(angleA, angleB, normalVector, scanVector, this);
        }

        /// <summary>
        /// Like insertTipCommand, but it asks once with the rotary-table setting and updates the
        /// given active-tip command instead of inserting a new one.
        /// </summary>
        public void updateTipCommand(Point3 normalVector, Point3 scanVector, IToolkitCommand activeTip)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();
            IList<double> tipAngles = roughnessSensor?.GetTipAngles(TipNumber, normalVector, scanVector,
                scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, IsRotaryTableEnabled, false, false, false);
            if (tipAngles is null)
            {
                return;
            }

            double angleA = tipAngles[0];
            double angleB = tipAngles[1];
            double angleRT = tipAngles[2];

            CommandManager.PartProgramManager?.UpdateRoughnessTipCommand(activeTip, angleA, angleB, normalVector, scanVector);
        }

        /// <summary>
        /// True when the sensor returns angles for the given tip number, and false as well when no
        /// roughness sensor is assigned.
        /// </summary>
        public bool findSuitableTipAngle(int tipNumber, Point3 normalVector, Point3 scanVector)
        {
            IRoughnessSensor roughnessSensor = CommandManager.PartProgramManager.GetSensor(this) as IRoughnessSensor;
            double scanVectorTolAngleInDegree = getScanVectorTolAngleInDegree();
            double normalVectorTolAngleInDegree = getNormalVectorTolAngleInDegree();
            var tipAngles = roughnessSensor?.GetTipAngles(tipNumber, normalVector, scanVector,
                    scanVectorTolAngleInDegree, normalVectorTolAngleInDegree, IsRotaryTableEnabled, false, false, false);

            return tipAngles != null;
        }

        /// <summary>
        /// This helper and the two status helpers below write to the current settings and do
        /// nothing when there are none.
        /// </summary>
        public void sendDebugMessage(string message)
        {
            if (CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }
            CommandManager.PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        public void updatePcdmisStatusBarMessage(String message)
        {
            if (CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }
            CommandManager.PartProgramManager.CurrentSettings.StatusMessage = message;
        }

        /// <summary>
        /// Hit count shown on the status bar; DoExecute sets it to 0 before and after measuring.
        /// </summary>
        private void updatePcdmisStatusBarHitsMessage(uint hits)
        {
            if (CommandManager?.PartProgramManager?.CurrentSettings == null)
            {
                return;
            }
            CommandManager.PartProgramManager.CurrentSettings.StatusHitsMessage = hits;
        }
    }
}
