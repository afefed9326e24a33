/*
 * Represents a point with a direction vector (I, J, K) as change-notifying properties. Each point
 * is tagged with a fixed boundary role that selects its display name and one-character label. X,
 * Y, Z hold either Cartesian coordinates or polar ones (radius, angle in degrees, Z), tracked by a
 * private flag that the two conversion methods switch; those conversions leave the vector alone.
 * Other helpers copy or offset position and vector separately, normalize the vector, and report a
 * zero vector as invalid. Clone carries the role, point type and coordinate mode along.
 */
namespace RoughnessScan.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using RoughnessClassLibrary;
    using RoughnessScan.Properties;
    using System;
    using static System.Math;
    using CytaVik.Toolkit.MathTools;

    public class VectorPoint : NotifyPropertyViewModel, ICloneable
    {
        /// <summary>
        /// Only constructors set this, so the role cannot change after creation. Clone passes it
        /// on.
        /// </summary>
        private readonly BoundaryItemTypeEnum type;
        /// <summary>
        /// This flag is not stored through Set, so switching modes raises notifications only
        /// through the X, Y, Z writes.
        /// </summary>
        private bool useCartCoordinates;
        public string Name
        {
            get
            {
                switch (type)
                {
                    case BoundaryItemTypeEnum.SupportPoint:
                        // Support points that are hole centres get a different caption but keep
                        // the same S suffix and label.
                        return PointType == PointTypeEnum.HoleCenter ? Resources.HoleCenter + " (S)" : Resources.SupportPoint + " (S)";
                    case BoundaryItemTypeEnum.DirectionPoint:
                        return Resources.DirectionPoint + " (D)";
                    case BoundaryItemTypeEnum.StartPoint:
                        return Resources.StartPoint + " (1)";
                    case BoundaryItemTypeEnum.EndPoint:
                        return Resources.EndPoint + " (E)";
                    case BoundaryItemTypeEnum.ScanLineVector:
                        return Resources.ScanLineVector + "(V)";
                    default:
                        return "";
                }
            }
        }
        public bool UseCartCoordinates => useCartCoordinates;

        public PointTypeEnum PointType { get => Get<PointTypeEnum>(); set => Set(value); }

        public double X { get => Get<double>(); set => Set(value); }
        public double Y { get => Get<double>(); set => Set(value); }
        public double Z { get => Get<double>(); set => Set(value); }
        public double I { get => Get<double>(); set => Set(value); }
        public double J { get => Get<double>(); set => Set(value); }
        public double K { get => Get<double>(); set => Set(value); }


        /// <summary>
        /// Starts at the origin with vector (0, 0, 1) and no boundary role.
        /// </summary>
        public VectorPoint(bool useCartCoordinates = true)
        {
            PointType = PointTypeEnum.SurfacePoint;
            X = 0.0;
            Y = 0.0;
            Z = 0.0;
            I = 0.0;
            J = 0;
            K = 1;
            type = BoundaryItemTypeEnum.None;
            this.useCartCoordinates = useCartCoordinates;
        }

        /// <summary>
        /// The vector is stored as given, without normalizing.
        /// </summary>
        public VectorPoint(Point3 point, Point3 vector, BoundaryItemTypeEnum type = BoundaryItemTypeEnum.None, PointTypeEnum pointType = PointTypeEnum.SurfacePoint, bool useCartCoordinates = true)
        {
            this.type = type;
            PointType = pointType;
            X = point.X;
            Y = point.Y;
            Z = point.K;
            I = vector.I;
            J = vector.J;
            K = vector.K;
            this.useCartCoordinates = useCartCoordinates;
        }

        public Point3 getPoint()
        {
            return new Point3(X, Y, Z);
        }

        public Point3 getVector()
        {
            return new Point3(I, J, K);
        }

        public BoundaryItemTypeEnum getType()
        {
            return type;
        }

        public string getLabel()
        {
            switch (type)
            {
                case BoundaryItemTypeEnum.SupportPoint:
                    return "S";
                case BoundaryItemTypeEnum.DirectionPoint:
                    return "D";
                case BoundaryItemTypeEnum.StartPoint:
                    return "1";
                case BoundaryItemTypeEnum.EndPoint:
                    return "E";
                case BoundaryItemTypeEnum.ScanLineVector:
                    return "V";
                default:
                    return "";
            }
        }

        /// <summary>
        /// Works on a copy, so the stored I, J, K stay unchanged until normalizeVector writes the
        /// result back.
        /// </summary>
        public Point3 getNormalizedVector()
        {
            Point3 v = new Point3(I, J, K);
            v.Normalize(true);                  // Always normalize as a unit vector
            return v;
        }

        public void normalizeVector()
        {
            Point3 v = getNormalizedVector();
            I = v.I;
            J = v.J;
            K = v.K;
        }

        /// <summary>
        /// A vector counts as zero only when all three components are below the tolerance in
        /// magnitude.
        /// </summary>
        private bool hasZeroVector()
        {
            return Abs(I) < RoughnessMath.DoublePrecision && Abs(J) < RoughnessMath.DoublePrecision && Abs(K) < RoughnessMath.DoublePrecision;
        }

        /// <summary>
        /// Validity depends only on the vector; any position is accepted.
        /// </summary>
        public bool isInvalid()
        {
            return hasZeroVector();
        }

        // <summary>
        // Offsets a point given a direction vector and distance
        // </summary>
        // <param name="point">The point to offset</param>
        // <param name="dirVec">An already-normalized vector</param>
        // <param name="dist">The distance to offset</param>
        // <updateVector>The .I, .J, .K componenets are copied from "point"</updateVector>
        public void offset(VectorPoint point, Point3 dirVec, double dist, bool updateVector = true)
        {
            dirVec.Normalize();
            // The position is built from the source point, not from this point's current X, Y, Z.
            // For example, X 1 with direction I 1 and dist 5 gives X 6.
            X = point.X + dist * dirVec.I;
            Y = point.Y + dist * dirVec.J;
            Z = point.Z + dist * dirVec.Z;
            // With updateVector false, this point keeps its own I, J, K and only its position
            // moves.
            if (updateVector)
            {
                I = point.I;
                J = point.J;
                K = point.K;
            }
        }

        /// <summary>
        /// Copies position only; the vector and coordinate mode are left as they are.
        /// </summary>
        public void copyPoint(VectorPoint point)
        {
            X = point.X;
            Y = point.Y;
            Z = point.Z;
        }

        public void copyPoint(Point3 point)
        {
            X = point.X;
            Y = point.Y;
            Z = point.Z;
        }

        /// <summary>
        /// Copies direction only; position and coordinate mode are untouched.
        /// </summary>
        public void copyVector(VectorPoint point)
        {
            I = point.I;
            J = point.J;
            K = point.K;
        }

        public void copyVector(Point3 vector)
        {
            I = vector.I;
            J = vector.J;
            K = vector.K;
        }

        /// <summary>
        /// Radius 2 at 90 degrees gives X ≈ 0 and Y 2, with Z unchanged.
        /// </summary>
        private static Point3 PolarToCartesian(Point3 polar)
        {
            var x = polar.X; var theta = RoughnessMath.ConvertFromDegToRad(polar.Y); var z = polar.Z;
            return new Point3 { X = x * Cos(theta), Y = x * Sin(theta), Z = z };
        }

        /// <summary>
        /// (3, 4) gives radius 5 and angle Atan2(4, 3) ≈ 53.13 degrees. Angles fall between −180
        /// and 180, and the origin maps to radius 0, angle 0.
        /// </summary>
        private static Point3 CartesianToPolar(Point3 cartesian)
        {
            var x = cartesian.X; var y = cartesian.Y; var z = cartesian.Z;
            return new Point3 { X = Sqrt(x * x + y * y), Y = RoughnessMath.ConvertFromRadToDeg(Atan2(y, x)), Z = z };
        }

        public void convertToCartesian()
        {
            // The guard makes a repeated call a no-op, so converting twice never applies the
            // formula twice.
            if (useCartCoordinates) { return; }
            Point3 cart = PolarToCartesian(getPoint());
            X = cart.X;
            Y = cart.Y;
            Z = cart.Z;
            useCartCoordinates = true;
        }

        public void convertToPolar()
        {
            if (!useCartCoordinates) { return; }
            Point3 polar = CartesianToPolar(getPoint());
            X = polar.X;
            Y = polar.Y;
            Z = polar.Z;
            useCartCoordinates = false;
        }

        /// <summary>
        /// Builds a new instance from the current values, so the copy shares no state with this
        /// one. The role, point type and coordinate mode carry over.
        /// </summary>
        public object Clone()
        {
            return new VectorPoint(new Point3(X, Y, Z), new Point3(I, J, K), type, PointType, useCartCoordinates);
        }
    }
}
