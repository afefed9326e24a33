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
    /// <summary>A command that can stand for a feature anywhere in the part program.</summary>
    public partial interface IUseAsGlobalFeature
    {
    }

    /// <summary>A command the reporting rules leave out.</summary>
    public partial interface IEmptyRuleInReporting
    {
    }
}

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

    public class HostContactPoint : IContactPoint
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
    public class HostMathToolsManager : IPCDMISMathToolsManager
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
