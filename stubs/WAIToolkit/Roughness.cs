// Stand-in for toolkit SDK members that the roughness parts call (088, 003, 082, 084): Point3's vector
// components and helpers, the contact point, the math tools (best-fit line over MathNet, B-spline points as a
// function of X), and the host's math-tools manager (WAIToolkit.StandIn.HostMathToolsManager).
// Only the members the parts call.
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using MathNet.Numerics.Interpolation;
using MathNet.Numerics.LinearAlgebra;
using WAIToolkit.StandIn;

namespace CytaVik.Toolkit.MathTools
{
    public partial class Point3
    {
        public double Dot(Point3 b) => X * b.X + Y * b.Y + Z * b.Z;

        public double DistanceTo(Point3 b) => (this - b).Norm();

        /// <summary>The length; the vector is made one long when i_Normalize is true.</summary>
        public double Normalize(bool i_Normalize) => i_Normalize ? Normalize() : Norm();
    }

    public enum FEATTYPE
    {
        FEAT_POINT = 0,
        FEAT_LINE = 1,
    }

    public enum MATHCALC
    {
        MATH_FREE = 0,
    }

    public enum BSPLINE_CURVETYPE { BSPLINE_OPEN = 0, BSPLINE_CLOSED = 1 }
    public enum BSPLINE_CALCTYPE { BSPLINE_FUNCT_OF_X = 0 }
    public enum BSPLINE_USEWEIGHTS { BSPLINE_DONT_USE_WEIGHTS = 0, BSPLINE_USE_WEIGHTS = 1 }
    public enum BSPLINE_SPACETYPE { BSPLINE_SPACE_2D = 0, BSPLINE_SPACE_3D = 1 }

    /// <summary>The host's maths.</summary>
    public partial interface IMathToolsManager
    {
    }

    /// <summary>The host's maths with its best fits and splines.</summary>
    public partial interface IPCDMISMathToolsManager : IMathToolsManager, IToolkitManager
    {
        IBestfit CreateBestfit(FEATTYPE i_eBestfitType);

        /// <summary>
        /// Points of a spline through i_Points spaced i_Distance (millimetres) apart along X, Y and Z taken as
        /// functions of X; the vectors follow. 0 when done.
        /// </summary>
        int GenerateBSplineAsPoints(BSPLINE_CURVETYPE i_CurveType, BSPLINE_CALCTYPE i_CalcType, BSPLINE_USEWEIGHTS i_UseWeights,
            BSPLINE_SPACETYPE i_Space, double i_Distance, List<Point3> i_Points, List<Point3> i_Vectors,
            ref List<Point3> o_Points, ref List<Point3> o_Vectors);
    }

    public partial interface IBestfit
    {
        /// <summary>0 when the fit is done.</summary>
        int DoMath();
    }

    public partial interface IBestfitLine : IBestfit
    {
        bool Initialize(List<IPoint> i_Points, MATHCALC i_Calc, Point3 i_GuessVector, Transform.WorkPlanes i_WorkPlane);
        Point3 MeasStartPoint { get; }
        Point3 MeasLineVector { get; }
    }
}

namespace CytaVik.Toolkit.Features
{
    public partial interface IPoint
    {
        Point3 TheoVector { get; set; }
        Point3 MeasVector { get; set; }
    }

    /// <summary>A contact hit: its ball centre is its measured centroid.</summary>
    public partial interface IContactPoint : IPoint
    {
        Point3 MeasBallCenter { get; set; }
    }
}

namespace CytaVik.Toolkit
{
    public partial interface IToolkitFactory
    {
        /// <summary>A new hit of the named kind ("CONTACT").</summary>
        IPoint CreateIPoint(string i_Type);

        IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible);
    }

    public partial class ToolkitFactory
    {
        public IPoint CreateIPoint(string i_Type) => new HostContactPoint();

        public IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible)
            => new ToolkitMetaData(i_Key, readOnly, userVisible, false, COORDS.NONE, COORDTYPE.None, false, false, false);
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial interface IPartProgramManager
    {
        /// <summary>The host's maths for this part program.</summary>
        IMathToolsManager MathToolsManager { get; }
    }
}

namespace CytaVik.Toolkit.Command
{
    /// <summary>A command that holds a roughness trace: its heights and the settings it was measured with.</summary>
    public partial interface IRoughness : IToolkitCommand
    {
        SerializableList<double> MeasuredValues { get; }
        double PointDistance { get; }
        double LambdaC { get; }
        double LambdaS { get; }
        double Lt { get; }
        double Ln { get; }
        int NumberOfSections { get; }
        int PreTravel { get; }
        int PostTravel { get; }
    }
}

namespace CytaVik.Toolkit.Features
{
    /// <summary>A DCC scan of the part program: its hits are its data points.</summary>
    public partial interface IDCCScan : IFeature
    {
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command the reporting rules leave out.</summary>
    public partial interface IEmptyRuleInReporting
    {
    }
}

namespace CytaVik.Toolkit.Command.Optional
{
    using CytaVik.Toolkit.Cad;

    /// <summary>How the host frames a command's dialog.</summary>
    public enum FormStyleEnum
    {
        Dialog,
        Document,
    }

    /// <summary>What a single click on the CAD model selects while the dialog is open.</summary>
    public enum SingleClickSelectionType
    {
        NoneSelectionType,
        SmallHoleCenter,
    }

    public enum SnapToGridType
    {
        NoSnap,
        Snap,
    }

    public delegate void ManualHitDelegate(Point3 i_Point, Point3 i_Vector);
    public delegate SingleClickSelectionType SingleClickSelectionDelegate(Point3 i_Point, Point3 i_Vector, ICADObject i_CadObject);
    public delegate void CADSelectedListDelegate(Point3 i_Point, Point3 i_Vector, List<ICADObject> i_CadObjects);

    /// <summary>A command that can stand for a feature anywhere in the part program.</summary>
    public partial interface IUseAsGlobalFeature
    {
    }

    /// <summary>A command the host asks whether the loaded probe suits it.</summary>
    public partial interface ICheckProbe
    {
    }

    public partial class WPFToolkitForm
    {
        public FormStyleEnum FormStyle { get; set; }

        public SnapToGridType SnapToGrid { get; set; }

        /// <summary>The machine took a manual hit (machine coordinates).</summary>
        public event ManualHitDelegate ManualHit;

        /// <summary>A single click on the CAD model; the answer says what to snap to.</summary>
        public event SingleClickSelectionDelegate SingleClickSelection;

        /// <summary>Several CAD elements were selected; the middle one is the active one.</summary>
        public event CADSelectedListDelegate CADSelectedList;
    }
}

namespace CytaVik.Toolkit.Strategies
{
    using CytaVik.Toolkit.Sensors;

    /// <summary>How a measurement is taken: a strategy's values by name and its common scan settings.</summary>
    public partial interface IScanningStrategy : IDataDictionary
    {
        double PointDensity { get; set; }
        double ScanSpeed { get; set; }
        double PrehitDistance { get; set; }
        double RetractDistance { get; set; }
    }

    /// <summary>The roughness sensor's trace strategy.</summary>
    public partial interface IRoughnessScanningStrategy : IScanningStrategy
    {
        double StartPointOffset { get; set; }
    }

    /// <summary>The strategies of the part program's commands.</summary>
    public partial interface IStrategyManager
    {
        /// <summary>The strategy of that name for the command and sensor.</summary>
        IScanningStrategy GetStrategy(IToolkitCommand i_Command, ISensor i_Sensor, string i_Name);

        /// <summary>Makes the strategy the command's selected one.</summary>
        void SynchStrategy(IToolkitCommand i_Command, IScanningStrategy i_Strategy);

        IScanningStrategy GetSelectedStrategy(IToolkitCommand i_Command);
    }
}

namespace CytaVik.BaseToolkitStrategies
{
    using CytaVik.Toolkit.Strategies;

    /// <summary>The names of the host's strategies.</summary>
    public static partial class BaseToolkitStrategiesStrings
    {
        public const string ROUGHNESS_SCAN_STRATEGY = "RoughnessScanStrategy";
        public const string LINEAR_OPEN_SCAN_STRATEGY = "LinearOpenScanStrategy";
        public const string DEFINED_SCAN_STRATEGY = "DefinedScanStrategy";
    }

    public enum FilterTypeEnum
    {
        NO_FILTER = 0,
        RC = 1,
    }

    public enum BOUNDARYTYPE
    {
        BOUNDARYTYPE_NONE = 0,
    }

    /// <summary>A strategy: its values by name, the common scan settings among them.</summary>
    public partial class ScanningStrategy : DataDictionary, IScanningStrategy
    {
        public ScanningStrategy(string i_Name)
        {
            Name = i_Name;
        }

        public string Name { get; }

        public double PointDensity { get { return Value("PointDensity"); } set { Set("PointDensity", value); } }
        public double ScanSpeed { get { return Value("ScanSpeed"); } set { Set("ScanSpeed", value); } }
        public double PrehitDistance { get { return Value("PrehitDistance"); } set { Set("PrehitDistance", value); } }
        public double RetractDistance { get { return Value("RetractDistance"); } set { Set("RetractDistance", value); } }

        protected double Value(string i_Key) => Get(i_Key) is double d ? d : 0.0;
    }

    public partial class RoughnessScanStrategy : ScanningStrategy, IRoughnessScanningStrategy
    {
        public RoughnessScanStrategy() : base(BaseToolkitStrategiesStrings.ROUGHNESS_SCAN_STRATEGY)
        {
        }

        public double StartPointOffset { get { return Value("StartPointOffset"); } set { Set("StartPointOffset", value); } }
    }

    /// <summary>A linear open scan: a line from the start along a direction.</summary>
    public partial class LinearOpenScan : ScanningStrategy
    {
        public LinearOpenScan() : base(BaseToolkitStrategiesStrings.LINEAR_OPEN_SCAN_STRATEGY)
        {
        }

        public bool OverrideScanSpeed { get; set; }
        public List<ControlPoint> ControlPoints { get; set; }
        public Point3 DirectionVector { get; set; }
        public Point3 InitialVector { get; set; }
        public Point3 EndVector { get; set; }
        public BOUNDARYTYPE BoundaryType { get; set; }
        public int Crossings { get; set; }
    }

    /// <summary>A scan along given path points.</summary>
    public partial class DefinedScan : ScanningStrategy
    {
        public DefinedScan() : base(BaseToolkitStrategiesStrings.DEFINED_SCAN_STRATEGY)
        {
        }

        public bool OverrideScanParameters { get; set; }
        public bool ProbeCompensation { get; set; }
        public double MoveSpeed { get; set; }
        public List<IPoint> DefinedPathPoints { get; set; }
    }
}

namespace CytaVik.Toolkit.Sensors
{
    /// <summary>The needle roughness sensor (BMT).</summary>
    public partial interface IRoughnessSensor : ISensor
    {
    }

    /// <summary>The chromatic white-light sensor (CWS).</summary>
    public partial interface ICWSSensor : ISensor
    {
    }

    /// <summary>A laser spot sensor.</summary>
    public partial interface ILaserSpotSensor : ISensor
    {
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command whose laser spot parameters the host offers.</summary>
    public partial interface ILaserSpotParameterSupport
    {
    }
}

namespace CytaVik.Toolkit.Common { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.ToolkitCmd { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Localization { public static partial class NamespaceMarker { } }

namespace WAIToolkit.StandIn
{
    public partial class HostPoint
    {
        public Point3 TheoVector { get; set; } = new Point3(0, 0, 1);
        public Point3 MeasVector { get; set; } = new Point3(0, 0, 1);
    }

    /// <summary>A DCC scan of the part program: a feature whose hits are the scanned points.</summary>
    public class HostScan : HostFeature, IDCCScan
    {
        public HostScan(ICommandManager i_Manager, string i_ID) : base(i_Manager, i_ID, new Point3(), null)
        {
        }
    }

    public partial class HostContactPoint : IContactPoint
    {
        public Point3 TheoCentroid { get; set; } = new Point3();
        public Point3 MeasCentroid { get; set; } = new Point3();
        public Point3 TheoVector { get; set; } = new Point3(0, 0, 1);
        public Point3 MeasVector { get; set; } = new Point3(0, 0, 1);

        public Point3 MeasBallCenter
        {
            get { return MeasCentroid; }
            set { MeasCentroid = value; }
        }
    }

    public partial class HostPartProgramManager
    {
        private HostMathToolsManager m_MathTools;

        public IMathToolsManager MathToolsManager => m_MathTools ?? (m_MathTools = new HostMathToolsManager(this));
    }

    /// <summary>The host's maths for one part program.</summary>
    public partial class HostMathToolsManager : IPCDMISMathToolsManager
    {
        public HostMathToolsManager(IPartProgramManager i_PartProgramManager)
        {
            PartProgramManager = i_PartProgramManager;
        }

        public IPartProgramManager PartProgramManager { get; }

        public IBestfit CreateBestfit(FEATTYPE i_eBestfitType) => i_eBestfitType == FEATTYPE.FEAT_LINE ? new HostBestfitLine() : null;

        public int GenerateBSplineAsPoints(BSPLINE_CURVETYPE i_CurveType, BSPLINE_CALCTYPE i_CalcType, BSPLINE_USEWEIGHTS i_UseWeights,
            BSPLINE_SPACETYPE i_Space, double i_Distance, List<Point3> i_Points, List<Point3> i_Vectors,
            ref List<Point3> o_Points, ref List<Point3> o_Vectors)
        {
            // The distance comes in millimetres; the points are in the part program's units.
            double step = PartProgramManager?.CurrentSettings?.Units == MEASUREMENT_UNITS.INCH ? i_Distance / 25.4 : i_Distance;
            var order = Enumerable.Range(0, Math.Min(i_Points.Count, i_Vectors.Count)).OrderBy(i => i_Points[i].X).ToList();
            var xs = new List<double>();
            var kept = new List<int>();
            foreach (int i in order)
            {
                if (xs.Count > 0 && i_Points[i].X - xs[xs.Count - 1] < 1e-12) continue;
                xs.Add(i_Points[i].X);
                kept.Add(i);
            }
            if (kept.Count < 2 || step <= 0) return 1;

            var x = xs.ToArray();
            Func<Func<Point3, double>, List<Point3>, IInterpolation> spline = (part, list) =>
                kept.Count < 4 ? (IInterpolation)LinearSpline.InterpolateSorted(x, kept.Select(i => part(list[i])).ToArray())
                               : CubicSpline.InterpolateNaturalSorted(x, kept.Select(i => part(list[i])).ToArray());
            var y = spline(p => p.Y, i_Points);
            var z = spline(p => p.Z, i_Points);
            var vi = spline(p => p.X, i_Vectors);
            var vj = spline(p => p.Y, i_Vectors);
            var vk = spline(p => p.Z, i_Vectors);

            var points = new List<Point3>();
            var vectors = new List<Point3>();
            for (double at = x[0]; at <= x[x.Length - 1] + 1e-12; at += step)
            {
                points.Add(new Point3(at, y.Interpolate(at), z.Interpolate(at)));
                var v = new Point3(vi.Interpolate(at), vj.Interpolate(at), vk.Interpolate(at));
                v.Normalize();
                vectors.Add(v);
            }
            o_Points = points;
            o_Vectors = vectors;
            return 0;
        }
    }

    /// <summary>Least-squares 3D line: through the centroid along the main axis of the points.</summary>
    public class HostBestfitLine : IBestfitLine
    {
        private List<IPoint> m_Points = new List<IPoint>();
        private Point3 m_Guess;

        public Point3 MeasStartPoint { get; private set; }
        public Point3 MeasLineVector { get; private set; }

        public bool Initialize(List<IPoint> i_Points, MATHCALC i_Calc, Point3 i_GuessVector, Transform.WorkPlanes i_WorkPlane)
        {
            m_Points = i_Points ?? new List<IPoint>();
            m_Guess = i_GuessVector;
            return m_Points.Count >= 2;
        }

        public int DoMath()
        {
            if (m_Points.Count < 2) return 1;
            var points = m_Points.Select(p => p.MeasCentroid).ToList();
            var centroid = new Point3(points.Average(p => p.X), points.Average(p => p.Y), points.Average(p => p.Z));
            var m = Matrix<double>.Build.Dense(points.Count, 3, (r, c) => points[r][c] - centroid[c]);
            var axis = m.Svd(true).VT.Row(0);
            var vector = new Point3(axis[0], axis[1], axis[2]);
            vector.Normalize();
            if (m_Guess != null && vector.Dot(m_Guess) < 0) vector = -vector;

            // The start is the first point projected onto the line.
            MeasStartPoint = centroid + (points[0] - centroid).Dot(vector) * vector;
            MeasLineVector = vector;
            return 0;
        }
    }
}

// ---- RoughnessScan: the roughness sensor, its tips and holds, rotary table, clearance planes, scan lines, and their host side.

namespace CytaVik.Toolkit.MathTools
{
    public partial class Transform
    {
        /// <summary>The system at i_Origin whose Z axis is i_ZVector (see the three-argument form).</summary>
        public Transform(Point3 i_ZVector, Point3 i_Origin) : this(i_ZVector, i_Origin, WorkPlanes.XY)
        {
        }

        public Point3 TransformPointForward(Point3 i_Point) => TransformPointForward(TransformOptions.DEFAULT, i_Point);
    }
}

namespace CytaVik.Toolkit.Command.Alignments
{
    /// <summary>The alignment's transforms in the SDK form that hands the result back as an out value.</summary>
    public static partial class AlignmentOutExtensions
    {
        public static void TransformMachineToPart(this IAlignment i_Alignment, Transform.TransformOptions i_Options, Point3 i_Machine, out Point3 o_Part)
        {
            o_Part = new Point3();
            i_Alignment.TransformMachineToPart(i_Options, i_Machine, ref o_Part);
        }

        public static void TransformPartToMachine(this IAlignment i_Alignment, Transform.TransformOptions i_Options, Point3 i_Part, out Point3 o_Machine)
        {
            o_Machine = new Point3();
            i_Alignment.TransformPartToMachine(i_Options, i_Part, ref o_Machine);
        }

        public static void TransformCADToPart(this IAlignment i_Alignment, Transform.TransformOptions i_Options, Point3 i_Cad, out Point3 o_Part)
        {
            o_Part = new Point3();
            i_Alignment.TransformCADToPart(i_Options, i_Cad, ref o_Part);
        }

        public static void TransformPartToCAD(this IAlignment i_Alignment, Transform.TransformOptions i_Options, Point3 i_Part, out Point3 o_Cad)
        {
            o_Cad = new Point3();
            i_Alignment.TransformPartToCAD(i_Options, i_Part, ref o_Cad);
        }
    }
}

namespace CytaVik.Toolkit.Command
{
    public partial interface IToolkitCommand
    {
        void Set(string i_Key, object i_Value);
        IToolkitCommand ParentCommand { get; set; }
        IToolkitMetaData GetMetaData(string i_Key);
    }

    public abstract partial class Command
    {
        /// <summary>The command that owns this one as its child data, or null.</summary>
        public IToolkitCommand ParentCommand { get; set; }
    }

    /// <summary>What the host is to create: a command type by its name.</summary>
    public partial interface IObjectDescription
    {
        string TypeName { get; }
    }

    public partial interface ICommandManager
    {
        /// <summary>A new command of the described type (not yet in the part program), or null.</summary>
        IToolkitCommand CreateCommand(IObjectDescription i_Description);
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    public partial interface IToolkitMetaData
    {
        /// <summary>Whether a copy of the command takes this value along.</summary>
        bool CopyToNew { get; set; }
    }

    public partial class ToolkitMetaData
    {
        public bool CopyToNew { get; set; }
    }

    public partial class DataDictionary
    {
        public IToolkitMetaData GetMetaData(string i_Key) => i_Key != null && m_MetaData.TryGetValue(i_Key, out IToolkitMetaData data) ? data : null;
    }
}

namespace CytaVik.Toolkit
{
    public partial interface IToolkitFactory
    {
        IContactPoint CreateIPoint(string i_Type, Point3 i_Theo, Point3 i_TheoVector);
        IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible, bool distinctCopy);
        IObjectDescription CreateIOD(string i_TypeName);
    }

    public partial class ToolkitFactory
    {
        public IContactPoint CreateIPoint(string i_Type, Point3 i_Theo, Point3 i_TheoVector)
            => new HostContactPoint { TheoCentroid = i_Theo, MeasCentroid = new Point3(i_Theo), TheoVector = i_TheoVector, MeasVector = new Point3(i_TheoVector) };

        public IToolkitMetaData CreateIMetaData(string i_Key, bool readOnly, bool userVisible, bool distinctCopy)
            => new ToolkitMetaData(i_Key, readOnly, userVisible, distinctCopy, COORDS.NONE, COORDTYPE.None, false, false, false);

        public IObjectDescription CreateIOD(string i_TypeName) => new HostObjectDescription(i_TypeName);
    }
}

namespace CytaVik.Toolkit.Sensors
{
    public partial interface ISensorTip
    {
        double AngleA { get; }
        double AngleB { get; }
        int TipNumber { get; }
    }

    /// <summary>A tip of the roughness sensor: its direction and the direction it scans in (machine coordinates).</summary>
    public partial interface IRoughnessTip : ISensorTip
    {
        Point3 ScanVector { get; }
    }

    public partial interface IRoughnessSensor
    {
        /// <summary>Where the needle is from the support pin, along and across the scan.</summary>
        double PinToNeedleOffsetX { get; }
        double PinToNeedleOffsetY { get; }

        /// <summary>How far the needle can trace in one stroke.</summary>
        double StrokeLength { get; }

        /// <summary>
        /// Wrist angles A, B, the rotary table angle and the table angle to turn to, that bring the tip's direction
        /// and scan direction onto the given vectors within the tolerances (degrees); null when none fits. An angle
        /// that is held keeps its present value.
        /// </summary>
        IList<double> GetTipAngles(int i_TipNumber, Point3 i_NormalVector, Point3 i_ScanVector, double i_ScanVectorTolerance,
            double i_NormalVectorTolerance, bool i_UseRotaryTable, bool i_HoldA, bool i_HoldB, bool i_HoldRotaryTable);

        /// <summary>The tip direction and scan direction the wrist can reach nearest to the given ones; null when none fits.</summary>
        IList<Point3> GetRoundedTipVectors(int i_Count, Point3 i_NormalVector, Point3 i_ScanVector, double i_ScanVectorTolerance,
            double i_NormalVectorTolerance, bool i_UseRotaryTable, bool i_HoldA, bool i_HoldB, bool i_HoldRotaryTable);
    }

    public partial interface ILaserSpotSensor
    {
        IEnumerable<int> FrequencyOptions { get; }
    }
}

namespace CytaVik.Toolkit.Execution
{
    using CytaVik.Toolkit.Command.Optional;

    public partial interface IExecutionManager
    {
        /// <summary>Executes a command now (a measured line: its scan).</summary>
        void Execute(IExecute i_Command);

        /// <summary>Points per millimetre of the scans.</summary>
        double PointDensity { get; set; }
    }

    /// <summary>Turns the machine's rotary table: angles and their modes.</summary>
    public partial interface IMoveMachineRotaryTable
    {
        void MoveMachineRotaryTable(List<double> i_Values, List<int> i_Modes, bool i_Relative);
    }

    /// <summary>Holds the roughness sensor's pin on the surface while it traces.</summary>
    public partial interface IProbeHold
    {
        void ProbeHoldBegin(IPoint i_Target, double i_Speed, double i_Deflection, Action<IPoint> i_OnHit, IToolkitCommand i_Owner, bool i_SelfCentering);
        void ProbeHoldEnd(IPoint i_Target, bool i_SelfCentering);
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    using CytaVik.Toolkit.Sensors;
    using CytaVik.Toolkit.Strategies;

    public partial interface IPartProgramManager
    {
        IStrategyManager StrategyManager { get; }

        /// <summary>The tip in force at the command, or null.</summary>
        ISensorTip GetTip(IToolkitCommand i_Command);

        void InsertMoveClearancePlaneBefore(IToolkitCommand i_Before);

        /// <summary>Inserts a tip command with these wrist angles and vectors before the command.</summary>
        void InsertRoughnessTipBefore(double i_AngleA, double i_AngleB, Point3 i_NormalVector, Point3 i_ScanVector, IToolkitCommand i_Before);

        void UpdateRoughnessTipCommand(IToolkitCommand i_TipCommand, double i_AngleA, double i_AngleB, Point3 i_NormalVector, Point3 i_ScanVector);
    }

    public partial class CurrentSettings
    {
        /// <summary>The machine's rotary table flags (64: a table is there).</summary>
        public int HasRotaryTable => Get("HasRotaryTable") is int ? (int)Get("HasRotaryTable") : 0;

        public double PrehitDistance => Get("PrehitDistance") is double ? (double)Get("PrehitDistance") : 2.0;

        public double RetractDistance => Get("RetractDistance") is double ? (double)Get("RetractDistance") : 2.0;
    }
}

namespace CytaVik.PCDMIS
{
    public static partial class PCDMISProbeTypes
    {
        public const int PT_ROUGHNESS = 0x80;
        public const int PT_NONCONTACT_LASER_SPOT = 0x100;
    }

    /// <summary>A clearance-plane command.</summary>
    public partial interface IClearancePlane
    {
        bool ClearancePlaneOn { get; }
    }

    /// <summary>A command that makes a tip the active one.</summary>
    public partial interface ISetActiveTipCommand
    {
    }

    public enum RotationTypeEnum
    {
        ROT_ABSOLUTE = 0,
        ROT_RELATIVE = 1,
    }

    /// <summary>A rotary-table move command.</summary>
    public partial interface IMoveRotaryTable : IToolkitCommand
    {
        string ReferenceFeatureId { get; set; }
        RotationTypeEnum RotationTypeW { get; set; }
        double OffsetAngleW { get; set; }
    }
}

namespace CytaVik.Toolkit.Cad
{
    public enum CADFormType
    {
        None,
        Plane,
        Circle,
        Cylinder,
        Cone,
    }

    public partial interface ICADObject
    {
        CADFormType FormType { get; }
    }

    /// <summary>A circle of the CAD model.</summary>
    public partial class CADCircle : ICADObject
    {
        public CADFormType FormType => CADFormType.Circle;
        public Point3 Center { get; set; }
        public Point3 Normal { get; set; }
        public double Radius { get; set; }
    }
}

namespace WAIToolkit.StandIn
{
    using CytaVik.BaseToolkitStrategies;
    using CytaVik.PCDMIS;
    using CytaVik.Toolkit.Command.Optional;
    using CytaVik.Toolkit.Execution;
    using CytaVik.Toolkit.Sensors;
    using CytaVik.Toolkit.Strategies;

    /// <summary>The host's rotary-table move command (type 153).</summary>
    public class HostMoveRotaryTable : Command, IMoveRotaryTable
    {
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e18");

        public HostMoveRotaryTable(ICommandManager i_Manager) : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, string.Empty)
        {
        }

        public string ReferenceFeatureId { get; set; }
        public RotationTypeEnum RotationTypeW { get; set; }
        public double OffsetAngleW { get; set; }
    }

    public class HostObjectDescription : IObjectDescription
    {
        public HostObjectDescription(string i_TypeName)
        {
            TypeName = i_TypeName;
        }

        public string TypeName { get; }
    }

    public partial class HostCommandManager
    {
        /// <summary>"ExecutingLine": a measured line that the machine scans; other types are not made here.</summary>
        public IToolkitCommand CreateCommand(IObjectDescription i_Description)
            => i_Description?.TypeName == "ExecutingLine" ? new HostMeasuredLine(this) : null;
    }

    /// <summary>A measured line: executing it has the machine scan it with the selected strategy's density.</summary>
    public partial class HostMeasuredLine : HostFeature, IMeasuredLine, IExecute
    {
        public HostMeasuredLine(ICommandManager i_Manager) : base(i_Manager, string.Empty, new Point3(), null)
        {
        }

        public Point3 TheoStartPoint { get; set; } = new Point3();
        public Point3 TheoLineVector { get; set; } = new Point3(1, 0, 0);
        public Point3 SurfaceVector { get; set; } = new Point3(0, 0, 1);
        public double TheoLength { get; set; }

        public void DoBeforeExecute()
        {
        }

        public void DoExecute(IExecutionManager i_ExecutionManager) => ((HostExecutionManager)i_ExecutionManager).Scan(this);

        public void DoAfterExecute()
        {
        }
    }

    /// <summary>
    /// The needle roughness sensor on the stand-in machine (the machine's one sensor head, HostTopographySensor, in
    /// this role): its pin-to-needle offsets and stroke, and wrist angles from plain vector geometry.
    /// </summary>
    public class HostRoughnessSensor : HostTopographySensor, IRoughnessSensor
    {
        public double PinToNeedleOffsetX { get; set; }
        public double PinToNeedleOffsetY { get; set; }
        public double StrokeLength { get; set; } = 5.6;

        /// <summary>
        /// A tilts the tip from -Z toward the surface normal, B turns it about Z; the tip traces along its X axis
        /// turned by B. The wrist alone fits when that direction is within the tolerance of the scan vector (seen from
        /// above); else the rotary table, when allowed, turns the part by the rest (the third and fourth values).
        /// </summary>
        public IList<double> GetTipAngles(int i_TipNumber, Point3 i_NormalVector, Point3 i_ScanVector, double i_ScanVectorTolerance,
            double i_NormalVectorTolerance, bool i_UseRotaryTable, bool i_HoldA, bool i_HoldB, bool i_HoldRotaryTable)
        {
            Point3 normal = new Point3(i_NormalVector);
            if (normal.Normalize() == 0 || i_ScanVector == null) return null;
            double a = i_HoldA ? AngleA : Math.Acos(Math.Max(-1, Math.Min(1, normal.Z))) * 180 / Math.PI;
            double scan = Math.Atan2(i_ScanVector.Y, i_ScanVector.X) * 180 / Math.PI;
            double horizontal = Math.Sqrt(normal.X * normal.X + normal.Y * normal.Y);
            double b = i_HoldB ? AngleB : horizontal < 1e-9 ? scan : Math.Atan2(normal.X, -normal.Y) * 180 / Math.PI;
            double rest = Math.IEEERemainder(scan - b, 360.0);
            if (Math.Abs(rest) <= i_ScanVectorTolerance) return new List<double> { a, b, 0, 0 };
            if (!i_UseRotaryTable || i_HoldRotaryTable) return null;
            return new List<double> { a, b, -rest, -rest };
        }

        public IList<Point3> GetRoundedTipVectors(int i_Count, Point3 i_NormalVector, Point3 i_ScanVector, double i_ScanVectorTolerance,
            double i_NormalVectorTolerance, bool i_UseRotaryTable, bool i_HoldA, bool i_HoldB, bool i_HoldRotaryTable)
        {
            Point3 normal = new Point3(i_NormalVector);
            Point3 scan = new Point3(i_ScanVector);
            if (normal.Normalize() == 0 || scan.Normalize() == 0) return null;
            return new List<Point3> { normal, scan };
        }
    }

    public class HostRoughnessTip : IRoughnessTip
    {
        public string ID { get; set; } = "T1A0B0";
        public Point3 TipOrientation { get; set; } = new Point3(0, 0, -1);
        public Point3 ScanVector { get; set; } = new Point3(1, 0, 0);
        public double AngleA { get; set; }
        public double AngleB { get; set; }
        public int TipNumber { get; set; } = 1;
    }

    /// <summary>Each command's selected strategy; a strategy asked for by name is a new one of that kind.</summary>
    public class HostStrategyManager : IStrategyManager
    {
        private readonly Dictionary<IToolkitCommand, IScanningStrategy> m_Selected = new Dictionary<IToolkitCommand, IScanningStrategy>();

        public IScanningStrategy GetStrategy(IToolkitCommand i_Command, ISensor i_Sensor, string i_Name)
        {
            switch (i_Name)
            {
                case BaseToolkitStrategiesStrings.ROUGHNESS_SCAN_STRATEGY: return i_Sensor is IRoughnessSensor ? new RoughnessScanStrategy() : null;
                case BaseToolkitStrategiesStrings.LINEAR_OPEN_SCAN_STRATEGY: return new LinearOpenScan();
                case BaseToolkitStrategiesStrings.LINEAR_CLOSED_SCAN_STRATEGY: return new LinearClosedScan();
                case BaseToolkitStrategiesStrings.DEFINED_SCAN_STRATEGY: return new DefinedScan();
                default: return null;
            }
        }

        public void SynchStrategy(IToolkitCommand i_Command, IScanningStrategy i_Strategy) => m_Selected[i_Command] = i_Strategy;

        public IScanningStrategy GetSelectedStrategy(IToolkitCommand i_Command) => m_Selected.TryGetValue(i_Command, out IScanningStrategy s) ? s : null;
    }

    public partial class HostPartProgramManager
    {
        public HostStrategyManager Strategies { get; } = new HostStrategyManager();

        /// <summary>The tip in force; by default the sensor's active tip.</summary>
        public ISensorTip Tip { get; set; }

        /// <summary>Clearance-plane moves and tip commands inserted before commands, in order ("CLEARANCE", "TIP A B").</summary>
        public List<string> Inserted { get; } = new List<string>();

        public IStrategyManager StrategyManager => Strategies;

        public ISensorTip GetTip(IToolkitCommand i_Command) => Tip ?? Sensor?.ActiveTip;

        public void InsertMoveClearancePlaneBefore(IToolkitCommand i_Before) => Inserted.Add("CLEARANCE before " + i_Before?.ID);

        public void InsertRoughnessTipBefore(double i_AngleA, double i_AngleB, Point3 i_NormalVector, Point3 i_ScanVector, IToolkitCommand i_Before)
            => Inserted.Add(string.Format(System.Globalization.CultureInfo.InvariantCulture, "TIP A{0:0.##} B{1:0.##} before {2}", i_AngleA, i_AngleB, i_Before?.ID));

        public void UpdateRoughnessTipCommand(IToolkitCommand i_TipCommand, double i_AngleA, double i_AngleB, Point3 i_NormalVector, Point3 i_ScanVector)
            => Inserted.Add(string.Format(System.Globalization.CultureInfo.InvariantCulture, "TIP A{0:0.##} B{1:0.##} update {2}", i_AngleA, i_AngleB, i_TipCommand?.ID));
    }

    public partial class HostExecutionManager : IMoveMachineRotaryTable, IProbeHold
    {
        private readonly List<string> m_Actions = new List<string>();

        /// <summary>The surface height above a point's plane, as the stand-in machine's scans measure it (flat: 0).</summary>
        public Func<Point3, double> SurfaceHeight { get; set; } = p => 0.0;

        /// <summary>Rotary-table turns and probe holds, in order ("TABLE angle", "HOLD BEGIN", "HOLD END").</summary>
        public IList<string> Actions { get { lock (m_Lock) { return m_Actions.ToList(); } } }

        public double PointDensity { get; set; } = 100.0;

        public void Execute(IExecute i_Command)
        {
            WaitForAllObjectsToExecute();
            i_Command.DoBeforeExecute();
            i_Command.DoExecute(this);
            i_Command.DoAfterExecute();
        }

        public void MoveMachineRotaryTable(List<double> i_Values, List<int> i_Modes, bool i_Relative)
        {
            lock (m_Lock) { m_Actions.Add(string.Format(System.Globalization.CultureInfo.InvariantCulture, "TABLE {0:0.###}", i_Values[0])); }
        }

        public void ProbeHoldBegin(IPoint i_Target, double i_Speed, double i_Deflection, Action<IPoint> i_OnHit, IToolkitCommand i_Owner, bool i_SelfCentering)
        {
            lock (m_Lock) { m_Actions.Add("HOLD BEGIN"); }
            i_OnHit?.Invoke(i_Target);
        }

        public void ProbeHoldEnd(IPoint i_Target, bool i_SelfCentering)
        {
            lock (m_Lock) { m_Actions.Add("HOLD END"); }
        }

        /// <summary>Scans the line: points from its start along its direction over its length at the selected strategy's density.</summary>
        internal void Scan(HostMeasuredLine i_Line)
        {
            double density = (PartProgramManager.StrategyManager.GetSelectedStrategy(i_Line) as IScanningStrategy)?.PointDensity ?? PointDensity;
            Point3 direction = new Point3(i_Line.TheoLineVector);
            direction.Normalize();
            Point3 normal = new Point3(i_Line.SurfaceVector);
            normal.Normalize();
            int count = (int)Math.Round(i_Line.TheoLength * density) + 1;
            i_Line.DataPoints.Clear();
            for (int i = 0; i < count; i++)
            {
                Point3 onLine = i_Line.TheoStartPoint + (i / density) * direction;
                Point3 measured = onLine + SurfaceHeight(onLine) * normal;
                i_Line.DataPoints.Add(new HostPoint(onLine, measured) { TheoVector = new Point3(normal), MeasVector = new Point3(normal) });
            }
            lock (m_Lock) { m_Actions.Add("SCAN " + count); }
        }
    }
}

namespace WAIToolkit.StandIn
{
    public partial class HostTopographySensor
    {
        /// <summary>The wrist angles of the sensor's one tip.</summary>
        public double AngleA { get; set; }
        public double AngleB { get; set; }
        public int TipNumber { get; set; } = 1;
    }

    /// <summary>The CWS sensor on the stand-in machine (the machine's one sensor head in this role).</summary>
    public class HostCWSSensor : HostTopographySensor, CytaVik.Toolkit.Sensors.ICWSSensor
    {
    }
}
