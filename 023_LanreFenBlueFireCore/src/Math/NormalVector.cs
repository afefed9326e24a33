/*
 * Three-component direction kept at unit length when built through its constructors, which divide
 * by the vector's length, while the zero vector stays as a fallback. It converts to and from
 * Vector, Point, polar and spherical forms, System.Numerics.Vector3 and the HW.Common normal type.
 * The methods cover cross and dot products, plane projection, parallel, perpendicular and angle
 * tests, and averaging. Instances are mutable: Reverse, ReplaceThisWithCrossPOf and the indexer
 * setter change the fields in place. Operators that must keep a direction return NormalVector, and
 * those whose result need not be unit length return Vector.
 */
using System;
using System.Collections.Generic;
using System.Numerics;
using MessagePack;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.Fields)]
    [MessagePackObject()]
    public sealed class NormalVector
    {
        /// <summary>
        /// JSON serializes these fields, while MessagePack uses the X, Y and Z properties through
        /// Key(0..2).
        /// </summary>
        [JsonProperty] private double _x;
        [JsonProperty] private double _y;
        [JsonProperty] private double _z;

        #region Normal Vectors

        public NormalVector()
        {
        }

        /// <summary>
        /// Divides each component by the square root of the squared length: (3, 0, 4) has squared
        /// length 25, so the result is (0.6, 0, 0.8). A zero vector leaves all fields at 0.
        /// </summary>
        public NormalVector(double x, double y, double z)
        {
            var length = x * x + y * y + z * z;
            if (length <= 0)
                return;

            var invLength = BfMath.Sqrt(length);
            _x = x / invLength;
            _y = y / invLength;
            _z = z / invLength;
        }

        /// <summary>
        /// Divides by the given length without measuring the vector, so the result is unit length
        /// only if length really is its magnitude. A non-positive length leaves the zero vector.
        /// </summary>
        public NormalVector(double x, double y, double z, double length)
        {
            if (length <= 0)
                return;

            _x = x / length;
            _y = y / length;
            _z = z / length;
        }

        public NormalVector(NormalVector vector)
        {
            _x = vector._x;
            _y = vector._y;
            _z = vector._z;
        }

        public NormalVector(Vector vector) : this(vector.X, vector.Y, vector.Z)
        {
        }

        #endregion

        #region Static Methods

        /// <summary>
        /// Each read builds a fresh instance, so calling Reverse or the indexer setter on one
        /// result does not change later reads.
        /// </summary>
        public static NormalVector UnitX => new NormalVector(1.0, 0, 0);

        public static NormalVector UnitY => new NormalVector(0, 1.0, 0);

        public static NormalVector UnitZ => new NormalVector(0, 0, 1.0);

        public static NormalVector UnitXReverse => new NormalVector(-1.0, 0, 0);

        public static NormalVector UnitYReverse => new NormalVector(0, -1.0, 0);

        public static NormalVector UnitZReverse => new NormalVector(0, 0, -1.0);

        #endregion

        #region Properties

        [Key(0)]
        public double X => _x;

        [Key(1)]
        public double Y => _y;

        [Key(2)]
        public double Z => _z;

        [global::MessagePack.IgnoreMember]
        public double Max => BfMath.Max(_x, _y, _z);

        [global::MessagePack.IgnoreMember]
        public int AbsMaxIndex
        {
            get
            {
                if (BfMath.Abs(_x) >= BfMath.Abs(_y) &&
                    BfMath.Abs(_x) >= BfMath.Abs(_z))
                    return 0;
                if (BfMath.Abs(_y) >= BfMath.Abs(_z))
                    return 1;
                return 2;
            }
        }

        [global::MessagePack.IgnoreMember]
        public double Min => BfMath.Min(_x, _y, _z);

        [global::MessagePack.IgnoreMember]
        public int MinIndex
        {
            get
            {
                if (_x <= _y && _x <= _z)
                    return 0;
                if (_y <= _z)
                    return 1;
                return 2;
            }
        }

        [global::MessagePack.IgnoreMember]
        public bool HasNaN => double.IsNaN(_x) || double.IsNaN(_y) || double.IsNaN(_z);

        [global::MessagePack.IgnoreMember]
        public bool IsZero => BfMath.IsZero(_x) & BfMath.IsZero(_y) & BfMath.IsZero(_z);

        [global::MessagePack.IgnoreMember]
        public int Count => 3;

        #endregion

        #region Normal Vector Methods

        public Vector ToVector()
        {
            return new Vector(_x, _y, _z);
        }

        public Point ToPoint()
        {
            return new Point(_x, _y, _z);
        }

        /// <summary>
        /// Returns radial distance in the xy-plane, azimuth from Atan2 and z unchanged.
        /// </summary>
        public PolarVector ToPolar()
        {
            return new PolarVector(BfMath.Sqrt(_x * _x + _y * _y), BfMath.Atan2(_y, _x), _z);
        }

        /// <summary>
        /// On the z-axis the azimuth is undefined, so it is set to 0 and the inclination is 0 or PI
        /// by the sign of z. Otherwise Acos(z) gives the inclination, which is valid because the
        /// radius is taken as 1.
        /// </summary>
        public SphericVector ToSpheric()
        {
            double inc, azim;
            if (BfMath.IsZero(X) && BfMath.IsZero(Y))
            {
                var z = _z < 0.0 ? global::System.Math.PI : 0.0;
                inc = z;
                azim = 0.0;
            }
            else
            {
                azim = BfMath.Atan2(_y, _x);
                inc = BfMath.Acos(_z);
            }

            return new SphericVector(1.0, inc, azim);
        }

        /// <summary>
        /// The result is normalized, so it is a unit direction; parallel inputs give a zero cross
        /// product, and the constructor then leaves the zero vector.
        /// </summary>
        public static NormalVector CrossP(double ax, double ay, double az, double bx, double by, double bz)
        {
            return new NormalVector(ay * bz - by * az, az * bx - bz * ax, ax * by - bx * ay);
        }

        public NormalVector CrossP(NormalVector b)
        {
            return new NormalVector(_y * b._z - b._y * _z, _z * b._x - b._z * _x, _x * b._y - b._x * _y);
        }

        /// <summary>
        /// Unlike the NormalVector overload, returns the raw Vector cross product, so its length is
        /// the sine of the angle times b's length.
        /// </summary>
        public Vector CrossP(Vector b)
        {
            return new Vector(_y * b.Z - b.Y * _z, _z * b.X - b.Z * _x, _x * b.Y - b.X * _y);
        }

        public Vector CrossP(Point b)
        {
            return new Vector(_y * b.Z - b.Y * _z, _z * b.X - b.Z * _x, _x * b.Y - b.X * _y);
        }

        /// <summary>
        /// Overwrites this instance with the normalized cross product of a and b. Parallel or zero
        /// inputs make the length 0, and 0 times infinity makes every component NaN.
        /// </summary>
        public void ReplaceThisWithCrossPOf(Vector a, Vector b)
        {
            var x = a.Y * b.Z - b.Y * a.Z;
            var y = a.Z * b.X - b.Z * a.X;
            var z = a.X * b.Y - b.X * a.Y;
            var invLength = 1.0 / BfMath.Sqrt(x * x + y * y + z * z);
            _x = x * invLength;
            _y = y * invLength;
            _z = z * invLength;
        }

        public override string ToString()
        {
            return $"[{_x}, {_y}, {_z}]";
        }

        /// <summary>
        /// Negates in place and returns this same instance, not a copy.
        /// </summary>
        public NormalVector Reverse()
        {
            _x = -_x;
            _y = -_y;
            _z = -_z;
            return this;
        }

        /// <summary>
        /// Checks if the vector is in the same plane as defined by the plane normal
        /// </summary>
        /// <param name="planeNormal">plane normal (may be unit vector, this is not checked)</param>
        /// <returns><b>true</b>, if vector is in plane</returns>
        public bool IsInPlane(NormalVector planeNormal)
        {
            return BfMath.IsZero(this * planeNormal);
        }

        public Vector ProjectOnPlane(NormalVector planeNormal)
        {
            // Subtracts the component along planeNormal: (this·n)·n. planeNormal must be unit
            // length for the result to lie in the plane.
            return this - this * planeNormal * planeNormal;
        }

        /// <summary>
        /// Rotates the current vector (this) around the axis with angle <em>angle</em>.
        /// </summary>
        /// <param name="axis">A normal vector for rotation.</param>
        /// <param name="angle">The angle between <em>this</em> and the at the end rotated vector.</param>
        /// <returns>A new normalized vector instance.</returns>
        public NormalVector Rotate(NormalVector axis, double angle)
        {
            // Rotates as a Vector, then renormalizes through the constructor.
            return new NormalVector(((Vector) this).Rotate(axis, angle));
        }

        /// <summary>
        /// Generates the skew symmetric matrix
        /// </summary>
        public Matrix ToSkewSymmetric()
        {
            return Matrix.CreateSkewSymmetric((Vector) this);
        }

        /// <summary>
        /// For unit vectors the squared cross-product length is sin² of the angle, so the default
        /// 1e-6 allows about 1e-3 rad. Antiparallel vectors also count as parallel.
        /// </summary>
        public bool IsParallelTo(NormalVector b, double tolerance = 1e-6)
        {
            var p0 = Y * b.Z - b.Y * Z;
            var p1 = Z * b.X - b.Z * X;
            var p2 = X * b.Y - b.X * Y;

            return BfMath.IsZero(p0 * p0 + p1 * p1 + p2 * p2, tolerance);
        }

        public bool IsPerpendicularTo(NormalVector b, double tolerance = 1e-6)
        {
            return BfMath.IsZero(this * b, tolerance);
        }

        /// <summary>
        /// Evaluates the magnitude of the distance between the current instance and the specified unit vector and returns a positively or negatively signed integer value. If this unit vector and the specified unit vector points to the same direction, the returned value is 1. When this unit vector and the specified unit vector points to opposite (negative) direction, the returned value is -1.
        /// </summary>
        /// <param name="b">The specified unit vector to evaluate the distance between current instance and it.</param>
        /// <returns>The magnitude of the distance between the current unit vector and the specified unit vector.</returns>
        public int GetParallelDirection(NormalVector b)
        {
            // For unit vectors, |a − b| = 2·sin(θ/2), which exceeds 1 only when θ > 60°.
            // Perpendicular vectors differ by √2 ≈ 1.41 and give -1; exactly 60° gives 1.
            return (new Vector(_x - b._x, _y - b._y, _z - b._z).Length > 1) ? -1 : 1;
        }

        /// <summary>
        /// Checks if two vectors are parallel
        /// </summary>
        /// <param name="b">Another normal vector</param>
        /// <returns>True, if parallel</returns>
        public bool IsParallelTo(Vector b)
        {
            // b is not normalized, so the value compared grows with the square of b's length, and
            // the default BfMath.IsZero tolerance applies.
            var p0 = Y * b.Z - b.Y * Z;
            var p1 = Z * b.X - b.Z * X;
            var p2 = X * b.Y - b.X * Y;

            return BfMath.IsZero(p0 * p0 + p1 * p1 + p2 * p2);
        }

        /// <summary>
        /// Gets the angle between this vector and another vector
        /// </summary>
        /// <param name="b">another vector</param>
        /// <returns>the angle in RAD! Range of [0,PI]</returns>
        public double AngleTo(Vector b)
        {
            // Normalizes b first, so the dot product is the cosine of the angle.
            var b2 = b.ToNormal();
            return BfMath.Acos(this * b2);
        }

        public double AngleTo(NormalVector b)
        {
            // BfMath.Acos clamps to [-1, 1], so rounding slightly past ±1 cannot give NaN.
            return BfMath.Acos(this * b);
        }

        /// <summary>
        /// Gets the angle between this vector and another vector in a specific plane
        /// </summary>
        /// <param name="b">another vector</param>
        /// <param name="normal">normal of plane</param>
        /// <returns>the signed angle in RAD! Range of [-PI,PI]</returns>
        public double AngleToInPlane(Vector b, NormalVector normal)
        {
            // Returns 0 when b lies almost along the normal, because its projection onto the plane
            // would have no direction. The sign comes from normal · (b1 × b2): with this = UnitX,
            // b = UnitY and normal = UnitZ, the result is +PI/2, and swapping the two gives -PI/2.
            var proj1 = ProjectOnPlane(normal);
            var proj2 = b.ProjectOnPlane(normal);
            if (b.CrossP(normal).Length < 1e-6) return 0.0;
            var b1 = proj1.ToNormal();
            var b2 = proj2.ToNormal();
            var turnDirection = b1.CrossP(b2);
            var angle = BfMath.Acos(b1 * b2);
            if (normal * turnDirection < 0)
                return -angle;
            return angle;
        }

        /// <summary>
        /// Gets the angle between this vector and another vector in a specific plane
        /// </summary>
        /// <param name="b">another vector</param>
        /// <param name="normal">normal of plane</param>
        /// <returns>the signed angle in RAD! Range of [-PI,PI]</returns>
        public double AngleToInPlane(NormalVector b, NormalVector normal)
        {
            // Projects both vectors into the plane, takes the unsigned angle from Acos, and signs
            // it by which side of the normal b1 × b2 falls on.
            var proj1 = ProjectOnPlane(normal);
            var proj2 = b.ProjectOnPlane(normal);
            var b1 = proj1.ToNormal();
            var b2 = proj2.ToNormal();
            var turnDirection = b1.CrossP(b2);
            var angle = BfMath.Acos(b1 * b2);
            if (normal * turnDirection < 0)
                return -angle;
            return angle;
        }

        /// <summary>
        /// For parallel or antiparallel inputs the cross product carries no axis, so any
        /// perpendicular direction is returned instead. This keeps turnDirection usable as a
        /// rotation axis for angles of 0 or PI. Here the parallel test uses the unnormalized b.
        /// </summary>
        public double AngleTo(Vector b, out NormalVector turnDirection)
        {
            var b2 = b.ToNormal();
            var result = CrossP(b2);
            var cosAlpha = this * b2;
            if (IsParallelTo(b))
                turnDirection = GetPerpendicularVector();
            else
                turnDirection = result;
            return BfMath.Acos(cosAlpha);
        }

        /// <summary>
        /// Same as the Vector overload, but the parallel test uses the NormalVector overload with
        /// its 1e-6 tolerance.
        /// </summary>
        public double AngleTo(NormalVector b, out NormalVector turnDirection)
        {
            var result = CrossP(b);
            var cosAlpha = this * b;
            if (IsParallelTo(b))
                turnDirection = GetPerpendicularVector();
            else
                turnDirection = result;
            return BfMath.Acos(cosAlpha);
        }

        /// <summary>
        /// angleThreshold is in radians, and an angle equal to the threshold counts as aligned.
        /// </summary>
        public bool IsNotAligned(NormalVector direction, double angleThreshold)
        {
            return AngleTo(direction) > angleThreshold;
        }

        public bool IsNotAligned(Vector direction, double angleThreshold)
        {
            return AngleTo(direction) > angleThreshold;
        }

        /// <summary>
        /// Projects the axis that AbsMaxIndex did not pick onto the plane perpendicular to this and
        /// normalizes it. Skipping the dominant axis keeps the projection at least 1/√2 long for a
        /// unit vector: for (0, 0, 1) it picks UnitX and returns (1, 0, 0). AbsMaxIndex only
        /// returns 0, 1 or 2.
        /// </summary>
        public NormalVector GetPerpendicularVector()
        {
            NormalVector result;
            switch (AbsMaxIndex)
            {
                case 0: // x is max length
                    result = Vector.UnitY.ProjectOnPlane(this).ToNormal();
                    break;
                case 1:
                    result = Vector.UnitZ.ProjectOnPlane(this).ToNormal();
                    break;
                case 2:
                    result = Vector.UnitX.ProjectOnPlane(this).ToNormal();
                    break;
                default:
                    throw new Exception("Invalid index");
            }

            return result;
        }

        #endregion

        #region static methods

        /// <summary>
        /// Reduces each group to one unit normal before summing, so every point weighs the same
        /// however many normals it has. A point with three normals and a point with one each
        /// contribute a single unit vector.
        /// </summary>
        public static NormalVector ComputeAverageNormal(IEnumerable<List<NormalVector>> normalVectorsPerPoint)
        {
            var result = new Vector(0, 0, 0);
            foreach (var normalVectorsForPoint in normalVectorsPerPoint)
            {
                result += (Vector) ComputeAverageNormal(normalVectorsForPoint);
            }

            return result.ToNormal();
        }

        /// <summary>
        /// Normalizing the sum gives the same direction as normalizing the mean.
        /// </summary>
        public static NormalVector ComputeAverageNormal(IEnumerable<NormalVector> normalVectors)
        {
            var result = new Vector(0, 0, 0);
            foreach (var normalVector in normalVectors)
            {
                result += (Vector) normalVector;
            }

            return result.ToNormal();
        }

        #endregion

        #region ICloneable

        public NormalVector Clone()
        {
            return new NormalVector(this);
        }

        #endregion

        #region Operators

        /// <summary>
        /// Returns the normalized difference, not the raw one: UnitX − UnitY gives (1, −1, 0)/√2 ≈
        /// (0.707, −0.707, 0), and equal inputs give the zero vector.
        /// </summary>
        public static NormalVector operator -(NormalVector a, NormalVector b)
        {
            return new NormalVector(a._x - b._x, a._y - b._y, a._z - b._z);
        }

        /// <summary>
        /// Subtracts the scalar from each component and returns an unnormalized Vector.
        /// </summary>
        public static Vector operator -(NormalVector a, double b)
        {
            return new Vector(a._x - b, a._y - b, a._z - b);
        }

        /// <summary>
        /// Computes b - a, with the scalar on the left.
        /// </summary>
        public static Vector operator -(double b, NormalVector a)
        {
            return new Vector(b - a._x, b - a._y, b - a._z);
        }

        /// <summary>
        /// Built through the normalizing constructor, so the negated values are divided again by
        /// their own length.
        /// </summary>
        public static NormalVector operator -(NormalVector a)
        {
            return new NormalVector(-a._x, -a._y, -a._z);
        }

        /// <summary>
        /// Sums are not renormalized: UnitX + UnitY is (1, 1, 0), with length √2.
        /// </summary>
        public static Vector operator +(NormalVector a, NormalVector b)
        {
            return new Vector(a._x + b._x, a._y + b._y, a._z + b._z);
        }

        public static Vector operator +(NormalVector a, double b)
        {
            return new Vector(a._x + b, a._y + b, a._z + b);
        }

        public static Vector operator +(double b, NormalVector a)
        {
            return new Vector(a._x + b, a._y + b, a._z + b);
        }

        /// <summary>
        /// Dot product; for two unit vectors this is the cosine of the angle between them.
        /// </summary>
        public static double operator *(NormalVector a, NormalVector b)
        {
            return a._x * b._x + a._y * b._y + a._z * b._z;
        }

        public static double operator *(NormalVector a, Point b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        public static double operator *(NormalVector a, Vector b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        /// <summary>
        /// Scaling returns a Vector because the result is generally not unit length.
        /// </summary>
        public static Vector operator *(double a, NormalVector b)
        {
            return new Vector(b._x * a, b._y * a, b._z * a);
        }

        public static Vector operator *(NormalVector a, double b)
        {
            return new Vector(a._x * b, a._y * b, a._z * b);
        }

        public static Vector operator /(NormalVector a, double b)
        {
            return new Vector(a._x / b, a._y / b, a._z / b);
        }

        #endregion

        #region Indexer

        /// <summary>
        ///     Index access to x, y, z with [0], [1], [2]
        /// </summary>
        public double this[int index]
        {
            get
            {
                switch (index)
                {
                    case 0:
                        return _x;
                    case 1:
                        return _y;
                    case 2:
                        return _z;
                    default:
                        throw new ArgumentException("Index out of range");
                }
            }
            set
            {
                switch (index)
                {
                    case 0:
                        _x = value;
                        break;
                    case 1:
                        _y = value;
                        break;
                    case 2:
                        _z = value;
                        break;
                    default:
                        throw new ArgumentException("Index out of range");
                }
            }
        }

        #endregion

        #region Equality

        /// <summary>
        /// Compares component by component through BfMath.Equals after a reference shortcut; a null
        /// argument gives false.
        /// </summary>
        public bool Equals(NormalVector vector)
        {
            if (ReferenceEquals(this, vector))
                return true;
            return vector != null && BfMath.Equals(_x, vector._x) && BfMath.Equals(_y, vector._y) &&
                   BfMath.Equals(_z, vector._z);
        }

        /// <summary>
        /// Handles a null left operand: two nulls are equal, and null against an instance is not.
        /// </summary>
        public static bool operator ==(NormalVector leftParam, NormalVector rightParam)
        {
            return ReferenceEquals(leftParam, null) ? ReferenceEquals(rightParam, null) : leftParam.Equals(rightParam);
        }

        public static bool operator !=(NormalVector leftParam, NormalVector rightParam)
        {
            return !(leftParam == rightParam);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(this, obj))
                return true;
            var other = obj as NormalVector;
            return other != null && Equals(other);
        }

        #endregion

        #region Casting Operators

        /// <summary>
        /// Narrows each component to float, so precision below float resolution is lost.
        /// </summary>
        public static implicit operator global::LanreFen.HW.Common.NormalVector(NormalVector nv)
        {
            return new global::LanreFen.HW.Common.NormalVector {X = (float)nv.X, Y = (float)nv.Y, Z = (float)nv.Z};
        }

        /// <summary>
        /// Inputs are renormalized through the three-value constructor, and a zero input gives the
        /// zero vector.
        /// </summary>
        public static implicit operator NormalVector(global::LanreFen.HW.Common.NormalVector nv)
        {
            return new NormalVector(nv.X, nv.Y, nv.Z);
        }

        public static implicit operator NormalVector(Vector3 v)
        {
            return new NormalVector(v.X, v.Y, v.Z);
        }

        public static implicit operator Vector3(NormalVector v)
        {
            return new Vector3((float)v.X, (float)v.Y, (float)v.Z);
        }

        #endregion
    }
}
