// Stand-in for the toolkit SDK members that 064 (BladeScanRT) calls: the blade section data of
// CytaVik.Toolkit.MathTools (BladeSectionData, its target and control points, the split into convex and concave
// flanks), the blade flank, the closed linear scan strategy and the zone members of the scan strategies, a hit's
// tag and quality, the rotary-table and controller settings, and their host side (a CAD model cut by a
// plane). Only the members the part calls.
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;

namespace CytaVik.Toolkit.MathTools
{
    /// <summary>A nominal point of a blade section: position X, Y, Z and surface vector I, J, K.</summary>
    public class TargetPoint : ICloneable
    {
        public TargetPoint()
        {
        }

        public TargetPoint(Point3 i_Point, Point3 i_Vector)
        {
            X = i_Point.X; Y = i_Point.Y; Z = i_Point.Z;
            I = i_Vector.X; J = i_Vector.Y; K = i_Vector.Z;
        }

        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }

        /// <summary>A new Point3 of the position.</summary>
        public Point3 Point => new Point3(X, Y, Z);

        /// <summary>A new Point3 of the surface vector.</summary>
        public Point3 Vector => new Point3(I, J, K);

        public object Clone() => MemberwiseClone();
    }

    /// <summary>
    /// A scan zone: a boundary (type 1: a sphere of BoundaryRadius about the point) that switches the scan to its
    /// speed and point density on its BoundaryCrossing-th crossing; Tag numbers the zone.
    /// </summary>
    public class ControlPoint : ICloneable
    {
        public Point3 Point { get; set; } = new Point3();
        public Point3 Vector { get; set; } = new Point3(0, 0, 1);
        public double X => Point.X;
        public double Y => Point.Y;
        public double Z => Point.Z;
        public double I { get { return Vector.X; } set { Vector.X = value; } }
        public double J { get { return Vector.Y; } set { Vector.Y = value; } }
        public double K { get { return Vector.Z; } set { Vector.Z = value; } }
        public int BoundaryType { get; set; }
        public double BoundaryRadius { get; set; }
        public int BoundaryCrossing { get; set; }
        public double ScanSpeed { get; set; }
        public double PointDensity { get; set; }
        public byte Tag { get; set; }

        public object Clone()
        {
            ControlPoint copy = (ControlPoint)MemberwiseClone();
            copy.Point = new Point3(Point);
            copy.Vector = new Point3(Vector);
            return copy;
        }
    }

    /// <summary>
    /// A blade section as a blade command keeps it: its nominal points in order around it with their minus and plus
    /// tolerances, the nose and tail (1-based point indices; end types 0 round, 1 partial, 2 square), the scan
    /// zones (CP...), the extra control points and boundary of an undefined scan, and the flags of a run.
    /// </summary>
    public class BladeSectionData : ICloneable
    {
        public BladeSectionData()
        {
        }

        public BladeSectionData(string i_SectionName, double i_SkewedAngle)
        {
            SectionName = i_SectionName;
            SkewedAngle = i_SkewedAngle;
        }

        public string SectionName { get; set; }
        public double SkewedAngle { get; set; }
        public bool Selected { get; set; } = true;
        public bool Measured { get; set; }
        public bool Flipped { get; set; }
        public int BladeType { get; set; }
        public int ConvexSideDirection { get; set; }
        public int SkewPlaneMode { get; set; }

        public int NosePointIndex { get; set; } = -1;
        public int NosePointIndex1 { get; set; } = -1;
        public int NosePointIndex2 { get; set; } = -1;
        public int NoseEndType { get; set; }
        public bool NoseForceMCL { get; set; }
        public int TailPointIndex { get; set; } = -1;
        public int TailPointIndex1 { get; set; } = -1;
        public int TailPointIndex2 { get; set; } = -1;
        public int TailEndType { get; set; }
        public bool TailForceMCL { get; set; }
        public double LEChange { get; set; }
        public double TEChange { get; set; }

        public double CPFastZoneRadius { get; set; }
        public double CPFastZoneScanSpeed { get; set; }
        public double CPFastZonePointDensity { get; set; }
        public double CPSlowZoneRadius { get; set; }
        public double CPSlowZoneScanSpeed { get; set; }
        public double CPSlowZonePointDensity { get; set; }
        public double CPSlowSpeedZonePercentage { get; set; } = 50;

        /// <summary>The boundary of an undefined scan: its type (BOUNDARYTYPE), radius and crossings.</summary>
        public int BCType { get; set; }
        public double BCRadius { get; set; }
        public int BCCrossingNumber { get; set; } = 1;

        public SerializableList<TargetPoint> TargetPoints { get; set; } = new SerializableList<TargetPoint>();
        public SerializableList<double> MinusTolerances { get; set; } = new SerializableList<double>();
        public SerializableList<double> PlusTolerances { get; set; } = new SerializableList<double>();
        public SerializableList<ControlPoint> ControlPoints { get; set; } = new SerializableList<ControlPoint>();

        public TargetPoint NosePoint => pointAt(NosePointIndex);
        public TargetPoint NosePoint1 => pointAt(NosePointIndex1);
        public TargetPoint NosePoint2 => pointAt(NosePointIndex2);
        public TargetPoint TailPoint => pointAt(TailPointIndex);
        public TargetPoint TailPoint1 => pointAt(TailPointIndex1);
        public TargetPoint TailPoint2 => pointAt(TailPointIndex2);

        /// <summary>The mean height (Z) of the points.</summary>
        public double SectionHeight
        {
            get
            {
                if (TargetPoints.Count == 0) return 0.0;
                double sum = 0.0;
                foreach (TargetPoint point in TargetPoints) sum += point.Z;
                return sum / TargetPoints.Count;
            }
        }

        /// <summary>The distance from the nose to the tail point (0 without both).</summary>
        public double ChordLength => NosePoint != null && TailPoint != null ? NosePoint.Point.DistanceTo(TailPoint.Point) : 0.0;

        /// <summary>Nose and tail are two different points of the section, and each partial or square end has its two points.</summary>
        public bool IsCompleteSection
            => NosePoint != null && TailPoint != null && NosePointIndex != TailPointIndex
               && (NoseEndType == 0 || (NosePoint1 != null && NosePoint2 != null))
               && (TailEndType == 0 || (TailPoint1 != null && TailPoint2 != null));

        public void AddPoint(TargetPoint i_Point) => AddPoint(i_Point, 0.0, 0.0);

        public void AddPoint(TargetPoint i_Point, double i_MinusTolerance, double i_PlusTolerance)
        {
            TargetPoints.Add(i_Point);
            MinusTolerances.Add(i_MinusTolerance);
            PlusTolerances.Add(i_PlusTolerance);
        }

        public object Clone()
        {
            BladeSectionData copy = (BladeSectionData)MemberwiseClone();
            copy.TargetPoints = new SerializableList<TargetPoint>();
            foreach (TargetPoint point in TargetPoints) copy.TargetPoints.Add((TargetPoint)point.Clone());
            copy.MinusTolerances = new SerializableList<double>(MinusTolerances);
            copy.PlusTolerances = new SerializableList<double>(PlusTolerances);
            copy.ControlPoints = new SerializableList<ControlPoint>();
            foreach (ControlPoint point in ControlPoints) copy.ControlPoints.Add((ControlPoint)point.Clone());
            return copy;
        }

        private TargetPoint pointAt(int i_Index) => i_Index >= 1 && i_Index <= TargetPoints.Count ? TargetPoints[i_Index - 1] : null;
    }

    /// <summary>
    /// The flanks of a section. The points run round the section: the convex flank runs forward from the nose to the
    /// tail, the concave flank forward from the tail back to the nose (at a partial end the flanks end at its two
    /// points: the convex flank at the second, the concave at the first). A flipped section swaps the two.
    /// </summary>
    public static class BladeSectionDataManager
    {
        public static List<TargetPoint> GetCVPoints(BladeSectionData i_Data)
            => i_Data.Flipped ? concave(i_Data) : convex(i_Data);

        public static List<TargetPoint> GetCCPoints(BladeSectionData i_Data)
            => i_Data.Flipped ? convex(i_Data) : concave(i_Data);

        /// <summary>The index of the point nearest half the run's length along it (0 for fewer than two points).</summary>
        public static int getPointIndexInMidDistance(List<TargetPoint> i_Points)
        {
            if (i_Points == null || i_Points.Count < 2) return 0;
            double total = 0.0;
            for (int i = 1; i < i_Points.Count; i++) total += i_Points[i].Point.DistanceTo(i_Points[i - 1].Point);
            double walked = 0.0;
            int best = 0;
            double bestGap = total / 2.0;
            for (int i = 1; i < i_Points.Count; i++)
            {
                walked += i_Points[i].Point.DistanceTo(i_Points[i - 1].Point);
                double gap = Math.Abs(walked - total / 2.0);
                if (gap < bestGap)
                {
                    bestGap = gap;
                    best = i;
                }
            }
            return best;
        }

        private static List<TargetPoint> convex(BladeSectionData i_Data)
            => run(i_Data, i_Data.NoseEndType == 1 ? i_Data.NosePointIndex2 : i_Data.NosePointIndex,
                i_Data.TailEndType == 1 ? i_Data.TailPointIndex2 : i_Data.TailPointIndex);

        private static List<TargetPoint> concave(BladeSectionData i_Data)
            => run(i_Data, i_Data.TailEndType == 1 ? i_Data.TailPointIndex1 : i_Data.TailPointIndex,
                i_Data.NoseEndType == 1 ? i_Data.NosePointIndex1 : i_Data.NosePointIndex);

        /// <summary>The points from the 1-based index forward round the section to the other, both included.</summary>
        private static List<TargetPoint> run(BladeSectionData i_Data, int i_From, int i_To)
        {
            List<TargetPoint> points = new List<TargetPoint>();
            int count = i_Data.TargetPoints.Count;
            if (i_From < 1 || i_To < 1 || i_From > count || i_To > count) return points;
            for (int i = i_From - 1; ; i = (i + 1) % count)
            {
                points.Add(i_Data.TargetPoints[i]);
                if (i == i_To - 1) break;
            }
            return points;
        }
    }
}

namespace CytaVik.Toolkit.Command
{
    using CytaVik.Toolkit.Managers;

    /// <summary>Which flank of a blade a scan takes; TIP, a tip section, is scanned all round (Both).</summary>
    public enum BladeFlankEnum
    {
        Convex = 0,
        Concave = 1,
        Both = 2,
        TIP = Both
    }

    public abstract partial class Command : IObjectDescription, ICloneable
    {
        /// <summary>The commands this one holds inside (none unless it makes some).</summary>
        public virtual List<IToolkitCommand> GetInternalCommands(bool UIContext = false) => new List<IToolkitCommand>();

        /// <summary>The command's type as the host describes it.</summary>
        public virtual string TypeName => TypeDescription;

        public virtual object Clone() => MemberwiseClone();
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    /// <summary>A command that hears of changes to its data.</summary>
    public partial interface IDataListener
    {
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command that the host tells when its part program has been opened.</summary>
    public partial interface IPCDMISPartProgramCompatibility
    {
        void DoAfterPartProgramOpened();
    }
}

namespace CytaVik.Toolkit.E5.MessageStructure { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Logging { public static partial class NamespaceMarker { } }

namespace CytaVik.Toolkit.Features
{
    public partial interface IPoint : ICloneable
    {
        /// <summary>The scan zone the hit belongs to (a control point's tag).</summary>
        int Tag { get; set; }

        /// <summary>The controller's quality tag of a scanned hit (0 good, 5, 9 in the air).</summary>
        byte Quality { get; set; }
    }
}

namespace CytaVik.Toolkit.Strategies
{
    public partial interface IScanningStrategy
    {
        /// <summary>The scan turns the rotary table with the probe (four axes).</summary>
        bool Scanning4D { get; set; }
    }

    /// <summary>How a scan runs: an open line, a closed line round the feature, or along defined path points.</summary>
    public enum ExecutionModeEnum
    {
        Open,
        Closed,
        DefinedPath
    }
}

namespace CytaVik.BaseToolkitStrategies
{
    using CytaVik.Toolkit.Strategies;

    public static partial class BaseToolkitStrategiesStrings
    {
        public const string LINEAR_CLOSED_SCAN_STRATEGY = "LinearClosedScanStrategy";
    }

    public partial class ScanningStrategy
    {
        public bool Scanning4D { get; set; }
    }

    public partial class LinearOpenScan
    {
        public double BoundaryValue { get; set; }
        public bool ProbeCompensation { get; set; }
        public bool FilterByAngleAndDistance { get; set; }
    }

    /// <summary>A linear closed scan: round the feature from the start along a direction back to the start.</summary>
    public partial class LinearClosedScan : ScanningStrategy
    {
        public LinearClosedScan() : base(BaseToolkitStrategiesStrings.LINEAR_CLOSED_SCAN_STRATEGY)
        {
        }

        public bool OverrideScanSpeed { get; set; }
        public List<ControlPoint> ControlPoints { get; set; }
        public Point3 DirectionVector { get; set; }
        public Point3 InitialVector { get; set; }
        public BOUNDARYTYPE BoundaryType { get; set; }
        public double BoundaryValue { get; set; }
        public int Crossings { get; set; }
        public bool ProbeCompensation { get; set; }
        public bool FilterByAngleAndDistance { get; set; }
    }

    public partial class DefinedScan
    {
        public List<ControlPoint> ControlPoints { get; set; }
    }
}

namespace CytaVik.Toolkit.Cad
{
    public partial interface ICADManager
    {
        /// <summary>The CAD model cut by the plane: points with their surface vectors, in order round the cut.</summary>
        IList<IPoint> CutCAD(Point3 i_PlanePoint, Point3 i_PlaneNormal, double i_TessellationFactor);
    }
}

namespace WAIToolkit.StandIn
{
    public partial class HostPoint
    {
        public int Tag { get; set; }
        public byte Quality { get; set; }

        public object Clone()
        {
            HostPoint copy = (HostPoint)MemberwiseClone();
            copy.TheoCentroid = new Point3(TheoCentroid);
            copy.MeasCentroid = new Point3(MeasCentroid);
            copy.TheoVector = new Point3(TheoVector);
            copy.MeasVector = new Point3(MeasVector);
            return copy;
        }
    }

    public partial class HostContactPoint
    {
        public int Tag { get; set; }
        public byte Quality { get; set; }

        public object Clone()
        {
            HostContactPoint copy = (HostContactPoint)MemberwiseClone();
            copy.TheoCentroid = new Point3(TheoCentroid);
            copy.MeasCentroid = new Point3(MeasCentroid);
            copy.TheoVector = new Point3(TheoVector);
            copy.MeasVector = new Point3(MeasVector);
            return copy;
        }
    }

    /// <summary>
    /// The stand-in host's CAD model: a blade profile (points round it with their surface vectors, in the XY plane)
    /// stretched along Z. A plane cuts it where each profile line meets the plane; a plane parallel to Z cuts nothing.
    /// </summary>
    public partial class HostCADManager
    {
        public List<IPoint> BladeProfile { get; } = new List<IPoint>();

        public IList<IPoint> CutCAD(Point3 i_PlanePoint, Point3 i_PlaneNormal, double i_TessellationFactor)
        {
            List<IPoint> cut = new List<IPoint>();
            if (Math.Abs(i_PlaneNormal.Z) < 1e-9) return cut;
            foreach (IPoint profile in BladeProfile)
            {
                Point3 p = profile.TheoCentroid;
                double z = i_PlanePoint.Z - (i_PlaneNormal.X * (p.X - i_PlanePoint.X) + i_PlaneNormal.Y * (p.Y - i_PlanePoint.Y)) / i_PlaneNormal.Z;
                cut.Add(new HostPoint(new Point3(p.X, p.Y, z), null) { TheoVector = new Point3(profile.TheoVector) });
            }
            return cut;
        }
    }
}

namespace CytaVik.Toolkit.MathTools
{
    public partial interface ITransform
    {
        /// <summary>A point moved forward (moved and turned).</summary>
        Point3 TransformPointForward(Point3 i_Point);
    }

    public partial interface IPCDMISMathToolsManager
    {
        /// <summary>The distance of the point from the line through i_LinePoint along i_LineVector.</summary>
        double DistPnt2Line(Point3 i_Point, Point3 i_LinePoint, Point3 i_LineVector);
    }
}

namespace CytaVik.Toolkit.Features
{
    public partial interface IContactPoint
    {
        /// <summary>The nominal ball centre: the nominal point off the surface by the tip radius (here the nominal point).</summary>
        Point3 TheoBallCenter { get; set; }
    }

    public partial interface IMeasuredLine
    {
        Point3 TheoEndPoint { get; set; }
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    public partial class DictionaryAliasDelegate
    {
        /// <summary>A value read through the getter; writing it is ignored.</summary>
        public DictionaryAliasDelegate(Func<object> i_Getter) : this(i_Getter, i_Value => { })
        {
        }
    }

    public partial class SerializableList<T> : ICloneable
    {
        /// <summary>A new list of copies of the items (items that can't be copied are shared).</summary>
        public object Clone()
        {
            SerializableList<T> copy = new SerializableList<T>();
            foreach (T item in this) copy.Add(item is ICloneable cloneable ? (T)cloneable.Clone() : item);
            return copy;
        }
    }
}

namespace CytaVik.Toolkit.Sensors
{
    /// <summary>A contact probe's tip.</summary>
    public partial interface IContactTip : ISensorTip
    {
        double Diameter { get; }
    }
}

namespace CytaVik.Toolkit.Execution
{
    public partial interface IExecutionManager
    {
        /// <summary>Executes a measured line now: its scan.</summary>
        void Execute(IMeasuredLine i_Line);

        /// <summary>The scan speed of the part program's settings.</summary>
        double ScanSpeed { get; }

        /// <summary>1: the controller compensates the probe radius, 0: it does not.</summary>
        int ProbeCompensation { get; set; }

        /// <summary>The machine scans with the rotary table turning (four axes).</summary>
        bool MachineSupportsScan4Axis();
    }

    /// <summary>What probe the machine carries.</summary>
    public partial interface IProbeType
    {
        bool IsAnalogProbe();
    }
}

namespace CytaVik.Toolkit.Graphics
{
    public partial interface IGraphicsManager
    {
        void DrawPoint(IToolkitCommand i_Owner, Point3 i_Point, double i_Size);
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial class CurrentSettings
    {
        /// <summary>The machine's controller, by name (REVO, OTLVHSS...).</summary>
        public string ControllerType => Get("ControllerType") as string ?? string.Empty;

        public bool ProbeCompensation => !(Get("ProbeCompensation") is bool) || (bool)Get("ProbeCompensation");

        /// <summary>Scan and move speeds are absolute (mm/s), not a percentage of the machine's top speed.</summary>
        public bool UsesAbsoluteSpeeds
        {
            get { return Get("UsesAbsoluteSpeeds") is bool && (bool)Get("UsesAbsoluteSpeeds"); }
            set { Set("UsesAbsoluteSpeeds", value); }
        }

        /// <summary>The rotary table's angle now (degrees), its axis in part coordinates and its sense.</summary>
        public double RotaryTableAngleW => Get("RotaryTableAngleW") is double ? (double)Get("RotaryTableAngleW") : 0.0;
        public Point3 RotaryTableAxis => Get("RotaryTableAxis") as Point3 ?? new Point3(0, 0, 1);
        public bool RotaryTableClockwise => Get("RotaryTableClockwise") is bool && (bool)Get("RotaryTableClockwise");

        /// <summary>Minus tolerances are shown with their sign.</summary>
        public bool MinusTolsShowNegative => Get("MinusTolsShowNegative") is bool && (bool)Get("MinusTolsShowNegative");

        /// <summary>The host's company, product and version: the folder of its settings files.</summary>
        public string CompanyName => Get("CompanyName") as string ?? string.Empty;
        public string ProductName => Get("ProductName") as string ?? string.Empty;
        public string ProductVersionName => Get("ProductVersionName") as string ?? string.Empty;
    }
}

namespace CytaVik.PCDMIS
{
    public static partial class PCDMISProbeTypes
    {
        public const int PT_CONTACT_ANALOGUE = 0x2;
    }
}

namespace WAIToolkit.StandIn
{
    public partial class HostContactPoint
    {
        public Point3 TheoBallCenter
        {
            get { return TheoCentroid; }
            set { TheoCentroid = value; }
        }
    }

    public partial class HostMeasuredLine
    {
        public Point3 TheoEndPoint { get; set; } = new Point3();
    }

    public partial class HostMathToolsManager
    {
        public double DistPnt2Line(Point3 i_Point, Point3 i_LinePoint, Point3 i_LineVector)
        {
            Point3 direction = new Point3(i_LineVector);
            if (direction.Normalize() == 0) return i_Point.DistanceTo(i_LinePoint);
            return (i_Point - i_LinePoint).Cross(direction).Norm();
        }
    }

    public partial class HostGraphicsManager
    {
        public void DrawPoint(IToolkitCommand i_Owner, Point3 i_Point, double i_Size) => Add(i_Owner, "Point", i_Size, null, i_Point);
    }

    public partial class HostExecutionManager : CytaVik.Toolkit.Execution.IProbeType
    {
        public double ScanSpeed => PartProgramManager.CurrentSettings.Get("ScanSpeed") is double speed ? speed : 5.0;

        public int ProbeCompensation { get; set; } = 1;

        /// <summary>The machine carries an analog (scanning) probe.</summary>
        public bool AnalogProbe { get; set; } = true;

        /// <summary>The controller scans with the rotary table turning.</summary>
        public bool Scan4Axis { get; set; } = true;

        public void Execute(IMeasuredLine i_Line) => Execute((CytaVik.Toolkit.Command.Optional.IExecute)i_Line);

        public bool IsAnalogProbe() => AnalogProbe;

        public bool MachineSupportsScan4Axis() => Scan4Axis;
    }
}
