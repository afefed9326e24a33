// Stand-in for the toolkit SDK members 068_SurfaceScan calls: the topography sensor and its measure and setting
// calls, point clouds, the live image view, the CAD manager, walking and inserting in the part program, the
// dialog's CAD and live-image events, alias values of a command; and their host side in WAIToolkit.StandIn (a
// topography sensor, a point cloud that a scan fills, a live image view that keeps the region it shows).
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.Cad;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.LiveImageView;
using CytaVik.Toolkit.Matchers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Sensors;
using static CytaVik.Toolkit.MathTools.Transform;

namespace CytaVik.Toolkit.Sensors
{
    public partial interface ISensorTip
    {
        /// <summary>The tip's direction in machine coordinates.</summary>
        Point3 TipOrientation { get; }
    }

    /// <summary>A non-contact topography sensor: its optics and its scan settings.</summary>
    public partial interface ITopographySensor : ISensor
    {
        bool Active { get; }
        double PixelSizeXInPartProgramUnit { get; }
        double PixelSizeYInPartProgramUnit { get; }
        double FOVSizeXInPartProgramUnit { get; }
        double FOVSizeYInPartProgramUnit { get; }
        int ROIXIncrementInPixel { get; }
        int ROIYIncrementInPixel { get; }
        int ROIOffsetXIncrementInPixel { get; }
        int ROIOffsetYIncrementInPixel { get; }
        /// <summary>The image's X and Y directions in machine coordinates.</summary>
        Point3 ROIXVector { get; }
        Point3 ROIYVector { get; }
        double intensity { get; }
        double position { get; }
        double lowerBound { get; }
        double upperBound { get; }
        uint stepSize { get; }
        double qualityThreshold { get; }
        uint VSISettingMode { get; }
    }

    /// <summary>A command whose sensor settings are edited in the probe toolbox.</summary>
    public partial interface ISensorStrategyDefinedInProbeToolbox
    {
    }
}

namespace CytaVik.Toolkit.Features
{
    /// <summary>A point cloud command: the points scans put into it, and the commands that fill it.</summary>
    public partial interface IPointCloud : IToolkitCommand
    {
        void setID(string i_ID);
        void setInternal(bool i_Internal);
        void addInputCommand(IToolkitCommand i_Command, bool i_Update);
        void removeInputCommand(IToolkitCommand i_Command);
        /// <summary>Drops the points i_Command put in (measured and/or tolerance data).</summary>
        void purgeScanData(IToolkitCommand i_Command, bool i_MeasurementData, bool i_ToleranceData);
        void copyPointsFrom(IToolkitCommand i_Command, IPointCloud i_Source);
        void updateCommand(bool i_Redraw, bool i_Recalculate);
        void drawInternalPointcloud();
        void deleteGraphElement();
    }

    /// <summary>A surface scan command.</summary>
    public partial interface ISurfaceScan
    {
    }
}

namespace CytaVik.Toolkit.Command
{
    /// <summary>A command that refers to another command by its ID.</summary>
    public partial interface IReferenceIdSupport
    {
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    /// <summary>A value read and written through a command's own methods (an alias of part of another value).</summary>
    public partial class DictionaryAliasDelegate
    {
        public DictionaryAliasDelegate(Func<object> i_Getter, Action<object> i_Setter)
        {
            Getter = i_Getter;
            Setter = i_Setter;
        }

        public Func<object> Getter { get; }
        public Action<object> Setter { get; }
    }
}

namespace CytaVik.Toolkit.Cad
{
    /// <summary>A CAD element.</summary>
    public partial interface ICADObject
    {
    }

    public delegate void CADSelectedDelegate(Point3 i_Point, Point3 i_Vector, ICADObject i_CadObject);

    public partial interface ICADManager
    {
        void CADElemsUnSelectAll(bool fAllParts);
    }
}

namespace CytaVik.Toolkit.LiveImageView
{
    /// <summary>The camera's live image and the region and overlays shown on it.</summary>
    public partial interface ILiveImageViewManager
    {
        bool isCameraActive();
        void showTopographyROI(IToolkitCommand i_Command, Point3 i_CenterInMachine, double i_Width, double i_Height);
        void clearTopographyROI();
        void pushLockOverlayToPart(bool i_Lock, int i_Mode);
        void popLockOverlayToPart(int i_Mode);
        void updateUMLive();
    }

    public delegate void LiveImageViewROIChangedDelegate(Point3 i_CenterInMachine, double i_Width, double i_Height);
    public delegate void LiveImageViewTargetLockStatusChangedDelegate(bool i_IsTargetLocked);
}

namespace CytaVik.Toolkit.Command.Optional
{
    public partial class WPFToolkitForm
    {
        /// <summary>Raised by the host when a CAD element is picked while the dialog shows.</summary>
        public event CADSelectedDelegate CADSelected;
        public event LiveImageViewROIChangedDelegate LiveImageViewROIChanged;
        public event Action ProbeToolBoxParameterChanged;
        public event LiveImageViewTargetLockStatusChangedDelegate LiveImageViewTargetLockStatusChanged;
    }
}

namespace CytaVik.Toolkit.Execution
{
    public partial interface IExecutionManager
    {
        /// <summary>The active topography sensor, or null.</summary>
        ITopographySensor ActiveSensor { get; }

        /// <summary>Runs one command now (its DoBeforeExecute, DoExecute, DoAfterExecute).</summary>
        void ExecuteCommand(IToolkitCommand i_Command);
    }

    public partial interface IMoveMachine
    {
        /// <summary>A move; testPosition marks the move to a scan position.</summary>
        void MoveMachine(Point3 i_MovePoint, double i_Speed, bool i_TestPosition);
    }

    public partial interface IExecuteDialog
    {
        void ShowError(string i_Message);
    }

    public partial interface IReadMachinePosition
    {
        void ReadMachinePosition(ref Point3 o_Position, ref Point3 o_ToolVector, ref Point3 o_ToolAngles, ref Point3 o_AlignAngles);
    }

    /// <summary>Measures the region at the machine's position with the topography sensor into a point cloud.</summary>
    public partial interface ITopographyMeasure
    {
        void TopographyMeasure(double i_Intensity, double i_LowerBound, double i_UpperBound, double i_ROIWidth, double i_ROIHeight,
            uint i_StepSize, double i_QualityThreshold, uint i_VSISettingMode, IPointCloud i_PointCloud, IToolkitCommand i_Command);
    }

    public partial interface ITopographyOperation
    {
        void TopographySetIntensity(double i_Intensity);
        void TopographySetScanRange(double i_LowerBound, double i_UpperBound);
        void TopographySetPosition(double i_Position);
        void TopographySetStepSize(uint i_StepSize);
        void TopographySetQualityThreshold(double i_QualityThreshold);
        void TopographySetVSISettingMode(uint i_VSISettingMode);
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial interface IPartProgramManager
    {
        ILiveImageViewManager LiveImageViewManager { get; }
        ICADManager CADManager { get; }
        ISensor GetSensor(IToolkitCommand i_Command);

        /// <summary>Walks back from i_Start (itself first when i_Inclusive) while the matcher returns true.</summary>
        IToolkitCommand FindCommandBack(CommandMatcher i_Matcher, IToolkitCommand i_Start, bool i_Inclusive);

        /// <summary>Walks forward from i_Start (itself first when i_Inclusive) while the matcher returns true.</summary>
        IToolkitCommand FindCommandForward(CommandMatcher i_Matcher, IToolkitCommand i_Start, bool i_Inclusive);

        void InsertBefore(IToolkitCommand i_Command, IToolkitCommand i_Before);
        void InsertAfter(IToolkitCommand i_Command, IToolkitCommand i_After);
        void setInsertionPointAfter(IToolkitCommand i_Command);
        void waitUntilAllMessagesHandled();
    }

    public partial class CurrentSettings
    {
        public bool ManualMode => Get("ManualMode") is bool && (bool)Get("ManualMode");

        public bool IsClearancePlaneOn => Get("IsClearancePlaneOn") is bool && (bool)Get("IsClearancePlaneOn");

        public string SystemVisibleDataPath => Get("SystemVisibleDataPath") as string ?? string.Empty;

        public string SystemHiddenDataPath => Get("SystemHiddenDataPath") as string ?? string.Empty;

        /// <summary>The hit count shown in the host's status bar.</summary>
        public uint StatusHitsMessage
        {
            get { return Get("StatusHitsMessage") is uint ? (uint)Get("StatusHitsMessage") : 0u; }
            set { Set("StatusHitsMessage", value); }
        }
    }
}

namespace CytaVik.Toolkit.Command.Alignments
{
    public partial interface IAlignment
    {
        void TransformCADToPart(TransformOptions i_Options, Point3 i_Cad, ref Point3 o_Part, WorkPlanes i_WorkPlane);
        void TransformMachineToPart(TransformOptions i_Options, Point3 i_Machine, ref Point3 o_Part, WorkPlanes i_WorkPlane);
        void TransformPartToMachine(TransformOptions i_Options, Point3 i_Part, out Point3 o_Machine, WorkPlanes i_WorkPlane);
    }
}

namespace CytaVik.PCDMIS
{
    public static partial class PCDMISProbeTypes
    {
        public const int PT_NONCONTACT_TOPOGRAPHY = 0x40;
    }

    /// <summary>The host's command list that creates its own command types by number (2001 point cloud, 151 move clearance plane).</summary>
    public partial interface IPCDMISCommandManager
    {
        IToolkitCommand CreatePCDMISCommandEx(int i_Type, bool i_Internal);
    }

    /// <summary>The host's MOVE/CLEARPLANE command.</summary>
    public partial interface IMoveClearancePlane
    {
    }
}

namespace CytaVik.Toolkit.Utilities { public static partial class NamespaceMarker { } }

namespace WAIToolkit.StandIn
{
    /// <summary>A topography sensor: 0.01 part units a pixel, a 6.4 x 4.8 field of view, settings the host sets.</summary>
    public partial class HostTopographySensor : ITopographySensor, ISensorTip
    {
        public bool Active { get; set; } = true;
        public string ID => "TOPO1";
        public ISensorTip ActiveTip => this;
        public IEnumerable<ISensorTip> Tips => new ISensorTip[] { this };
        public Point3 TipOrientation { get; set; } = new Point3(0, 0, 1);
        public double PixelSizeXInPartProgramUnit { get; set; } = 0.01;
        public double PixelSizeYInPartProgramUnit { get; set; } = 0.01;
        public double FOVSizeXInPartProgramUnit { get; set; } = 6.4;
        public double FOVSizeYInPartProgramUnit { get; set; } = 4.8;
        public int ROIXIncrementInPixel { get; set; } = 4;
        public int ROIYIncrementInPixel { get; set; } = 4;
        public int ROIOffsetXIncrementInPixel { get; set; } = 2;
        public int ROIOffsetYIncrementInPixel { get; set; } = 2;
        public Point3 ROIXVector { get; set; } = new Point3(1, 0, 0);
        public Point3 ROIYVector { get; set; } = new Point3(0, 1, 0);
        public double intensity { get; set; } = 50.0;
        public double position { get; set; } = 2500.0;
        public double lowerBound { get; set; } = 20.0;
        public double upperBound { get; set; } = 4980.0;
        public uint stepSize { get; set; } = 1;
        public double qualityThreshold { get; set; }
        public uint VSISettingMode { get; set; } = 1;
    }

    /// <summary>A point cloud: the points each command put in, in the order they came.</summary>
    public class HostPointCloud : Command, IPointCloud
    {
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e04");

        private readonly List<KeyValuePair<IToolkitCommand, Point3>> m_Points = new List<KeyValuePair<IToolkitCommand, Point3>>();

        public HostPointCloud(ICommandManager i_Manager, string i_ID)
            : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, i_ID)
        {
        }

        public bool Internal { get; private set; }
        public List<IToolkitCommand> InputCommands { get; } = new List<IToolkitCommand>();
        public IList<Point3> Points => m_Points.Select(p => p.Value).ToList();
        /// <summary>How many times it was drawn (updateCommand with redraw, drawInternalPointcloud) and erased.</summary>
        public int Drawn { get; private set; }
        public int Erased { get; private set; }

        public void AddPoint(IToolkitCommand i_Command, Point3 i_Point) => m_Points.Add(new KeyValuePair<IToolkitCommand, Point3>(i_Command, i_Point));

        public void setID(string i_ID) => ID = i_ID;
        public void setInternal(bool i_Internal) => Internal = i_Internal;

        public void addInputCommand(IToolkitCommand i_Command, bool i_Update)
        {
            if (!InputCommands.Contains(i_Command)) InputCommands.Add(i_Command);
        }

        public void removeInputCommand(IToolkitCommand i_Command) => InputCommands.Remove(i_Command);

        /// <summary>The stand-in keeps measured points only: tolerance data has nothing to drop.</summary>
        public void purgeScanData(IToolkitCommand i_Command, bool i_MeasurementData, bool i_ToleranceData)
        {
            if (i_MeasurementData) m_Points.RemoveAll(p => p.Key == i_Command);
        }

        public void copyPointsFrom(IToolkitCommand i_Command, IPointCloud i_Source)
        {
            foreach (Point3 point in ((HostPointCloud)i_Source).Points) AddPoint(i_Command, new Point3(point));
        }

        public void updateCommand(bool i_Redraw, bool i_Recalculate)
        {
            if (i_Redraw) ++Drawn;
        }

        public void drawInternalPointcloud() => ++Drawn;
        public void deleteGraphElement() => ++Erased;
    }

    /// <summary>The host's MOVE/CLEARPLANE command.</summary>
    public class HostMoveClearancePlane : Command, IMoveClearancePlane
    {
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e05");

        public HostMoveClearancePlane(ICommandManager i_Manager)
            : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, string.Empty)
        {
        }
    }

    /// <summary>The live image: whether the camera runs, the region shown, the lock overlays pushed by mode.</summary>
    public class HostLiveImageViewManager : ILiveImageViewManager
    {
        public bool CameraActive { get; set; } = true;
        /// <summary>The region shown (centre in machine coordinates, width, height), or null.</summary>
        public Tuple<Point3, double, double> ShownROI { get; private set; }
        public List<int> LockOverlays { get; } = new List<int>();

        public bool isCameraActive() => CameraActive;
        public void showTopographyROI(IToolkitCommand i_Command, Point3 i_CenterInMachine, double i_Width, double i_Height)
            => ShownROI = Tuple.Create(new Point3(i_CenterInMachine), i_Width, i_Height);
        public void clearTopographyROI() => ShownROI = null;
        public void pushLockOverlayToPart(bool i_Lock, int i_Mode)
        {
            if (i_Lock) LockOverlays.Add(i_Mode);
        }
        public void popLockOverlayToPart(int i_Mode) => LockOverlays.Remove(i_Mode);
        public void updateUMLive()
        {
        }
    }

    public partial class HostCADManager : ICADManager
    {
        public int UnselectCount { get; private set; }
        public void CADElemsUnSelectAll(bool fAllParts) => ++UnselectCount;
    }

    public partial class HostCommandManager : IPCDMISCommandManager
    {
        /// <summary>A new command of the host's own (2001 point cloud, 151 move clearance plane), not yet in the program.</summary>
        public IToolkitCommand CreatePCDMISCommandEx(int i_Type, bool i_Internal)
        {
            switch (i_Type)
            {
                case 2001:
                    HostPointCloud cloud = new HostPointCloud(this, string.Empty);
                    cloud.setInternal(i_Internal);
                    return cloud;
                case 151:
                    return new HostMoveClearancePlane(this);
                case 153:
                    return new HostMoveRotaryTable(this);
                default:
                    throw new ArgumentException("The stand-in host makes no command of type " + i_Type);
            }
        }

        public void Insert(int i_Index, IToolkitCommand i_Command) => m_Commands.Insert(i_Index, i_Command);

        public int IndexOf(IToolkitCommand i_Command) => m_Commands.IndexOf(i_Command);
    }

    public partial class HostPartProgramManager
    {
        public HostLiveImageViewManager LiveImageView { get; } = new HostLiveImageViewManager();
        public HostCADManager CAD { get; } = new HostCADManager();

        /// <summary>The sensor of the program's probe, or null.</summary>
        public ISensor Sensor { get; set; }

        public ILiveImageViewManager LiveImageViewManager => LiveImageView;
        public ICADManager CADManager => CAD;
        public ISensor GetSensor(IToolkitCommand i_Command) => Sensor;

        public IToolkitCommand FindCommandBack(CommandMatcher i_Matcher, IToolkitCommand i_Start, bool i_Inclusive)
        {
            IList<IToolkitCommand> commands = m_CommandManager.Commands;
            int index = i_Start == null ? commands.Count - 1 : commands.IndexOf(i_Start) - (i_Inclusive ? 0 : 1);
            for (int i = index; i >= 0; --i)
            {
                if (!i_Matcher(commands[i])) return commands[i];
            }
            return null;
        }

        public IToolkitCommand FindCommandForward(CommandMatcher i_Matcher, IToolkitCommand i_Start, bool i_Inclusive)
        {
            IList<IToolkitCommand> commands = m_CommandManager.Commands;
            int index = i_Start == null ? 0 : commands.IndexOf(i_Start) + (i_Inclusive ? 0 : 1);
            for (int i = Math.Max(0, index); i < commands.Count; ++i)
            {
                if (!i_Matcher(commands[i])) return commands[i];
            }
            return null;
        }

        public void InsertBefore(IToolkitCommand i_Command, IToolkitCommand i_Before) => m_CommandManager.Insert(Math.Max(0, m_CommandManager.IndexOf(i_Before)), i_Command);

        public void InsertAfter(IToolkitCommand i_Command, IToolkitCommand i_After)
        {
            // After a command that is not in the program (an internal command chain) the command is linked, not placed.
            if (i_After != null && m_CommandManager.IndexOf(i_After) < 0) return;
            m_CommandManager.Insert(m_CommandManager.IndexOf(i_After) + 1, i_Command);
        }

        public void setInsertionPointAfter(IToolkitCommand i_Command) => Cursor = i_Command;

        public void waitUntilAllMessagesHandled()
        {
        }
    }

    public partial class HostExecutionManager : IReadMachinePosition, ITopographyMeasure, ITopographyOperation
    {
        public ITopographySensor ActiveSensor => ((HostPartProgramManager)PartProgramManager).Sensor as ITopographySensor;

        public void ExecuteCommand(IToolkitCommand i_Command)
        {
            IExecute execute = i_Command as IExecute;
            if (execute == null) return;
            execute.DoBeforeExecute();
            execute.DoExecute(this);
            execute.DoAfterExecute();
        }

        /// <summary>The stand-in machine does a test-position move as any other.</summary>
        public void MoveMachine(Point3 i_MovePoint, double i_Speed, bool i_TestPosition) => MoveMachine(i_MovePoint, i_Speed);

        public void ShowError(string i_Message) => ShowError(i_Message, 0, 0);

        /// <summary>
        /// Scans the region around the machine's position, once it gets there: one point per step of pixels, at the
        /// machine's height, into the point cloud for the command.
        /// </summary>
        public void TopographyMeasure(double i_Intensity, double i_LowerBound, double i_UpperBound, double i_ROIWidth, double i_ROIHeight,
            uint i_StepSize, double i_QualityThreshold, uint i_VSISettingMode, IPointCloud i_PointCloud, IToolkitCommand i_Command)
        {
            WaitForAllObjectsToExecute();
            HostTopographySensor sensor = ActiveSensor as HostTopographySensor;
            double stepX = (sensor?.PixelSizeXInPartProgramUnit ?? 0.01) * Math.Max(1u, i_StepSize);
            double stepY = (sensor?.PixelSizeYInPartProgramUnit ?? 0.01) * Math.Max(1u, i_StepSize);
            Point3 center = Position;
            HostPointCloud cloud = (HostPointCloud)i_PointCloud;
            for (double y = -i_ROIHeight / 2; y <= i_ROIHeight / 2 + 1e-9; y += stepY)
            {
                for (double x = -i_ROIWidth / 2; x <= i_ROIWidth / 2 + 1e-9; x += stepX)
                {
                    cloud.AddPoint(i_Command, new Point3(center.X + x, center.Y + y, center.Z));
                }
            }
        }

        private HostTopographySensor Topo => ActiveSensor as HostTopographySensor ?? new HostTopographySensor();

        public void TopographySetIntensity(double i_Intensity) => Topo.intensity = i_Intensity;
        public void TopographySetScanRange(double i_LowerBound, double i_UpperBound)
        {
            HostTopographySensor sensor = Topo;
            sensor.lowerBound = i_LowerBound;
            sensor.upperBound = i_UpperBound;
            sensor.position = Math.Min(Math.Max(sensor.position, i_LowerBound), i_UpperBound);
        }
        public void TopographySetPosition(double i_Position) => Topo.position = i_Position;
        public void TopographySetStepSize(uint i_StepSize) => Topo.stepSize = i_StepSize;
        public void TopographySetQualityThreshold(double i_QualityThreshold) => Topo.qualityThreshold = i_QualityThreshold;
        public void TopographySetVSISettingMode(uint i_VSISettingMode) => Topo.VSISettingMode = i_VSISettingMode;
    }

    public partial class HostAlignment
    {
        public void TransformCADToPart(TransformOptions i_Options, Point3 i_Cad, ref Point3 o_Part, WorkPlanes i_WorkPlane)
            => TransformCADToPart(i_Options, i_Cad, ref o_Part);

        public void TransformMachineToPart(TransformOptions i_Options, Point3 i_Machine, ref Point3 o_Part, WorkPlanes i_WorkPlane)
            => TransformMachineToPart(i_Options, i_Machine, ref o_Part);

        public void TransformPartToMachine(TransformOptions i_Options, Point3 i_Part, out Point3 o_Machine, WorkPlanes i_WorkPlane)
        {
            o_Machine = new Point3(i_Part);
            TransformPartToMachine(i_Options, i_Part, ref o_Machine);
        }
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    public partial class ToolkitMetaData
    {
        public ToolkitMetaData(string i_Key, bool i_Flag1, bool i_Flag2, bool i_Flag3, COORDS i_Coords, COORDTYPE i_CoordType)
            : this(i_Key, i_Flag1, i_Flag2, i_Flag3, i_Coords, i_CoordType, false, false, false)
        {
        }
    }
}
