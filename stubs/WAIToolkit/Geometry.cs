// Stand-in for the toolkit SDK's geometry: CytaVik.Toolkit.MathTools (Point3, ITransform),
// (Transform and its TransformOptions: Transform.cs), CytaVik.Toolkit.Command.Alignments
// (IAlignment), CytaVik.Toolkit.Features (IFeature, IPoint), CytaVik.Toolkit.Command.Dimensions
// (IDimension), CytaVik.Toolkit.Sensors (tips and probes). Only the members the parts call.
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;

namespace CytaVik.Toolkit.MathTools
{
    /// <summary>A point or vector; equal when X, Y and Z are equal.</summary>
    public partial class Point3
    {
        public Point3()
        {
        }

        public Point3(double i_X, double i_Y, double i_Z)
        {
            X = i_X;
            Y = i_Y;
            Z = i_Z;
        }

        public Point3(Point3 i_Point)
        {
            X = i_Point.X;
            Y = i_Point.Y;
            Z = i_Point.Z;
        }

        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }

        /// <summary>0 is X, 1 is Y, 2 is Z.</summary>
        public double this[int i_Index]
        {
            get { return i_Index == 0 ? X : i_Index == 1 ? Y : i_Index == 2 ? Z : throw new System.IndexOutOfRangeException(); }
        }

        public static bool operator ==(Point3 a, Point3 b)
        {
            if (ReferenceEquals(a, b)) return true;
            if (ReferenceEquals(a, null) || ReferenceEquals(b, null)) return false;
            return a.X == b.X && a.Y == b.Y && a.Z == b.Z;
        }

        public static bool operator !=(Point3 a, Point3 b) => !(a == b);

        public override bool Equals(object obj) => obj is Point3 && this == (Point3)obj;

        public override int GetHashCode() => X.GetHashCode() ^ (Y.GetHashCode() * 397) ^ (Z.GetHashCode() * 7919);

        public override string ToString() => string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.####}, {1:0.####}, {2:0.####}", X, Y, Z);
    }

    /// <summary>A coordinate transform held by a command.</summary>
    public partial interface ITransform
    {
    }
}

namespace CytaVik.Toolkit.Command.Alignments
{
    public partial interface IAlignment
    {
        void TransformPartToMachine(TransformOptions i_Options, Point3 i_Part, ref Point3 o_Machine);
    }
}

namespace CytaVik.Toolkit.Features
{
    /// <summary>One hit or point: nominal and measured.</summary>
    public partial interface IPoint
    {
        Point3 TheoCentroid { get; set; }
        Point3 MeasCentroid { get; set; }
    }

    public partial interface IFeature : IToolkitCommand
    {
        Point3 TheoCentroid { get; }
        Point3 MeasCentroid { get; }
        SerializableList<IPoint> DataPoints { get; }
    }
}

namespace CytaVik.Toolkit.Command.Dimensions
{
    using CytaVik.Toolkit.Features;

    /// <summary>A dimension with the points of its features and one deviation per point.</summary>
    public partial interface IDimension : IToolkitCommand
    {
        SerializableList<IPoint> DataPoints { get; }
        SerializableList<double> Deviations { get; }
        double MinusTolerance { get; }
        double PlusTolerance { get; }
    }
}

namespace CytaVik.Toolkit.Sensors
{
    public partial interface ISensorTip
    {
        string ID { get; }
    }

    /// <summary>A tracker (TPS) tip; reflector type 1 lets the machine be moved.</summary>
    public partial interface ITPSTipParams : ISensorTip
    {
        bool HasReflectorType { get; }
        int ReflectorType { get; }
    }

    public partial interface ISensor
    {
        ISensorTip ActiveTip { get; }
        IEnumerable<ISensorTip> Tips { get; }
    }

    /// <summary>A load-probe command.</summary>
    public partial interface IProbe : IToolkitCommand
    {
        ISensor Sensor { get; }
    }
}
