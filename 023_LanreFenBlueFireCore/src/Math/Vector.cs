using System;
using System.Collections.Generic;
using System.Linq;

using Newtonsoft.Json;
using ProtoBuf;
using Vec = LanreFen.BlueFire.Core.Math.Vector;
using NVec = LanreFen.BlueFire.Core.Math.NormalVector;
using Mtrx = LanreFen.BlueFire.Core.Math.Matrix;
using PVec = LanreFen.BlueFire.Core.Math.PolarVector;
using SVec = LanreFen.BlueFire.Core.Math.SphericVector;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Math.Voxelization;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// Only the three fields carry ProtoMember tags 1 to 3 and JsonProperty. The public properties
    /// are not serialized themselves, so changing a tag number breaks data that was already stored.
    /// </summary>
    [Serializable]
    [ProtoContract]
    [JsonObject(MemberSerialization.OptIn)]
    public class Vector : IVoxelObject
    {

        /// <summary>x component of the vector</summary>
        [ProtoMember(1)]
        [JsonPropertyAttribute]
        private double _x;

        /// <summary>y component of the vector</summary>
        [ProtoMember(2)]
        [JsonPropertyAttribute]
        private double _y;

        /// <summary>z component of the vector</summary>
        [ProtoMember(3)]
        [JsonPropertyAttribute]
        private double _z;

        #region Construction
        /// <summary>Empty vector</summary>
        public Vector() { }


        /// <summary>Constructs a vector from three double coordinates</summary>
        /// <param name="x">X coordinate</param>
        /// <param name="y">Y coordinate</param>
        /// <param name="z">Z coordinate</param>
        public Vector(double x, double y, double z)
        {
            _x = x;
            _y = y;
            _z = z;
        }


        /// <summary>Constructs a vector by copying a given one</summary>
        /// <param name="vector">The vector to copy</param>
        public Vector(Vector vector)
        {
            _x = vector._x;
            _y = vector._y;
            _z = vector._z;
        }

        /// <summary>
        /// Constructs a vector from a ICollection,
        /// and collection contains 3 values
        /// </summary>
        /// <param name="values">The vector to copy</param>
        public Vector(ICollection<double> values)
        {
            // Needs exactly three elements. A null or wrongly sized collection throws
            // ArgumentException, and the message shows the count (empty when null).
            if (values == null || (values.Count != 3))
                throw new ArgumentException(string.Format("values is null or does not have 3 elements: {0}", values?.Count));
            // ElementAt is used because ICollection has no indexer. The first three elements in
            // enumeration order become x, y and z.
            _x = values.ElementAt(0);
            _y = values.ElementAt(1);
            _z = values.ElementAt(2);
        }
        #endregion

        #region Static properties
        /// <summary>Returns a vector of length 0</summary>
        public static Vec Zero => new Vec(0, 0, 0);

        /// <summary>Returns a vector of length 1 pointing equally towards all axes</summary>
        public static Vec One => new Vec(1, 1, 1);

        /// <summary>Returns a unit vector in direction of the x axis</summary>
        public static Vec UnitX => new Vec(1, 0, 0);

        /// <summary>Returns a unit vector in direction of the y axis</summary>
        public static Vec UnitY => new Vec(0, 1, 0);

        /// <summary>Returns a unit vector in direction of the z axis</summary>
        public static Vec UnitZ => new Vec(0, 0, 1);
        #endregion

        #region Public properties
        /// <summary>x component of the vector</summary>
        public double X
        {
            get { return _x; }
            set { _x = value; }
        }

        /// <summary>y component of the vector</summary>
        public double Y
        {
            get { return _y; }
            set { _y = value; }
        }

        /// <summary>z component of the vector</summary>
        public double Z
        {
            get { return _z; }
            set { _z = value; }
        }

        /// <summary>Sum of the elements of the vector</summary>
        public double Sum => _x + _y + _z;

        /// <summary>Biggest element of the vector</summary>
        public double Max => BfMath.Max(_x, _y, _z);

        /// <summary>Index of the biggest element of the vector</summary>
        public int MaxIndex
        {
            get
            {
                // Ties go to the lowest index. For example, (2, 2, 1) gives 0 and (1, 3, 3) gives
                // 1.
                if (_x >= _y && _x >= _z)
                    return 0;
                else if (_y >= _z)
                    return 1;
                else
                    return 2;
            }
        }

        /// <summary>Smallest element of the vector</summary>
        public double Min => BfMath.Min(_x, _y, _z);

        /// <summary>Index of the smallest element of the vector</summary>
        public int MinIndex
        {
            get
            {
                // Ties go to the lowest index, the same as MaxIndex.
                if (_x <= _y && _x <= _z)
                    return 0;
                else if (_y <= _z)
                    return 1;
                else
                    return 2;
            }
        }

        /// <summary>Length of the vector when considered to represent an actual spatial quantity</summary>
        public double Length => BfMath.Sqrt(LengthSquare);

        /// <summary>Length of the vector when considered to represent an actual spatial quantity, but squared to denote an area</summary>
        public double LengthSquare => _x * _x + _y * _y + _z * _z;

        /// <summary> checks if any value is Not-A-Number</summary>
        public bool HasNaN => double.IsNaN(_x) || double.IsNaN(_y) || double.IsNaN(_z);

        public int Count => 3;
        #endregion

        #region Public methods
        /// <summary>
        /// Changes this vector in place. Repeated calls with many vectors leave the per-axis
        /// minimum, which is how a bounding box corner is gathered.
        /// </summary>
        public void ReplaceElementwiseMin(Vec vec)
        {
            _x = BfMath.Min(_x, vec.X);
            _y = BfMath.Min(_y, vec.Y);
            _z = BfMath.Min(_z, vec.Z);
        }


        /// <summary>
        /// Changes this vector in place to keep the per-axis maximum.
        /// </summary>
        public void ReplaceElementwiseMax(Vec vec)
        {
            _x = BfMath.Max(_x, vec.X);
            _y = BfMath.Max(_y, vec.Y);
            _z = BfMath.Max(_z, vec.Z);
        }

        public void ReplaceElementwiseMin(Point vec)
        {
            _x = BfMath.Min(_x, vec.X);
            _y = BfMath.Min(_y, vec.Y);
            _z = BfMath.Min(_z, vec.Z);
        }


        public void ReplaceElementwiseMax(Point vec)
        {
            _x = BfMath.Max(_x, vec.X);
            _y = BfMath.Max(_y, vec.Y);
            _z = BfMath.Max(_z, vec.Z);
        }

        /// <summary>Returns a new vector with element wise absolute values from this vector</summary>
        public Vec ToAbs()
        {
            return new Vec(BfMath.Abs(_x), BfMath.Abs(_y), BfMath.Abs(_z));
        }


        /// <summary>Converts this vector to represent a point (i.e. position) inside space</summary>
        /// <returns>This vector as a point</returns>
        public Point ToPoint()
        {
            return new Point(_x, _y, _z);
        }


        /// <summary>Converts this vector to represent a normalized 3d direction</summary>
        /// <returns>This vector as a normal vector</returns>
        public NVec ToNormal()
        {
            return new NVec(_x, _y, _z);
        }


        /// <summary>Converts this vector to a polar vector</summary>
        /// <returns>This vector as a PolarVector</returns>
        public PVec ToPolar()
        {
            // Radius in the XY plane, angle from the X axis in the range (-pi, pi], and z kept
            // unchanged. For example, (0, 2, 5) gives (2, pi/2, 5).
            return new PolarVector(BfMath.Sqrt(_x * _x + _y * _y), BfMath.Atan2(_y, _x), _z);
        }


        /// <summary>Converts this vector to a spheric vector</summary>
        /// <returns>This vector as a SphericVector</returns>
        public SVec ToSpheric()
        {
            double r;
            double theta;
            // phi holds the length here, and r holds the azimuth below. They are passed to
            // SphericVector in the order (length, polar angle, azimuth).
            double phi = Length;

            // A vector shorter than Epsilon maps to all zeros, so no division by a near-zero
            // length happens below.
            if (phi < BfMath.Epsilon)
            {
                r = 0;
                theta = 0;
                phi = 0;
            }
            else if (BfMath.IsZero(X) && BfMath.IsZero(Y))
            {
                // On the Z axis the azimuth is undefined and is set to 0. The polar angle is pi
                // for negative z and 0 otherwise. For example, (0, 0, -2) gives (2, pi, 0).
                theta = _z < 0 ? System.Math.PI : 0;
                r = 0;
            }
            else
            {
                r = BfMath.Atan2(_y, _x);
                // phi is at least Epsilon here, so the division is bounded. z/phi lies in [-1, 1]
                // apart from rounding.
                theta = BfMath.Acos(_z / phi);
            }
            return new SphericVector(phi, theta, r);
        }


        /// <summary>Returns true if the vector is perpendicular to the given plane normal</summary>
        /// <param name="planeNormal">Plane normal</param>
        /// <returns>Returns true if the vector is perpendicular to the given plane</returns>
        public bool IsInPlane(Vec planeNormal)
        {
            return BfMath.IsZero(this * planeNormal);
        }


        /// <summary>Projects this vector onto a plane defined by given plane normal</summary>
        /// <param name="planeNormal">Plane normal</param>
        /// <returns>Projection of this vector onto the plane normal plane</returns>
        public Vec ProjectOnPlane(NVec planeNormal)
        {
            // Removes the component along the normal. The normal is used as unit length, so (1, 2,
            // 3) with normal UnitZ gives (1, 2, 0).
            return this - (this * planeNormal) * planeNormal;
        }

        /// <summary>
        /// Rotates <c>this</c> by <c>angle</c> about <c>axis</c>.
        /// </summary>
        /// <remarks>
        /// A positive angle results in a clockwise turn of <c>this</c> when viewed in the direction of the <c>axis</c> onto its origin.
        /// To rotate counter clockwise use the negative of the angle. 
        /// </remarks>
        public Vec Rotate(NVec axis, double angle)
        {
            var axisTilde = axis.ToSkewSymmetric();
            // Rodrigues form I + sin(a)K + (1 - cos(a))K², where K is the cross-product matrix of
            // the axis. The axis must be unit length for this to be a pure rotation.
            GenericVector res =
                ( Mtrx.CreateIdentity(axis.Count)
                + BfMath.Sin(angle) * axisTilde
                + (1 - BfMath.Cos(angle)) * axisTilde * axisTilde)
                * new GenericVector(this);
            return new Vec(res[0], res[1], res[2]);
        }

        ///<summary>
        ///Rotates this <paramref name="Vector"/> 2D about Z.
        ///</summary>
        ///<param name="angle">Rotation angle in radians</param>
        ///<returns>Rotated <paramref name="Vector"/></returns>
        public Vec Rotate2DOverZ(double angle)
        {
            double sin = BfMath.Sin(angle), cos = BfMath.Cos(angle);
            // Standard 2D rotation matrix applied to X and Y only, with Z copied through. Angle
            // pi/2 maps (1, 0, z) to (0, 1, z).
            GenericVector rotated = Matrix.CreateFromRowMajorArray(2, 2,
                cos, -sin,
                sin, cos) *
                new GenericVector(this.X, this.Y);
            return new Vector(rotated[0], rotated[1], this.Z);
        }

        /// <summary>
        /// Converts this vector to the skew symmetric matrix representation of itself.
        /// </summary>
        /// <returns>A matrix representing the linear transformation of <c>x → this × x</c></returns>
        public Mtrx ToSkewSymmetric()
        {
            return Matrix.CreateSkewSymmetric(this);
        }


        /// <summary>
        /// Compares the squared length of the cross product with the tolerance. The test therefore
        /// scales with both lengths squared, and a zero vector counts as parallel to anything.
        /// </summary>
        public bool IsParallelTo(NVec b, double tolerance = BfMath.Epsilon)
        {
            var x = Y * b.Z - b.Y * Z;
            var y = Z * b.X - b.Z * X;
            var z = X * b.Y - b.X * Y;
            return BfMath.IsZero(x * x + y * y + z * z, tolerance);
        }

        public bool IsParallelTo(Vec b, double tolerance = BfMath.Epsilon)
        {
            var x = Y * b.Z - b.Y * Z;
            var y = Z * b.X - b.Z * X;
            var z = X * b.Y - b.X * Y;
            return BfMath.IsZero(x * x + y * y + z * z, tolerance);
        }

        /// <summary>Calculates if this vector is perpendicular to another with a numeric precision</summary>
        /// <param name="b">Another vector</param>
        /// <param name="tolerance">Precision as a double</param>
        /// <returns>Returns true if the vector is perpendicular to another with a numeric precision</returns>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public bool IsPerpendicularTo(Vec b, double tolerance = BfMath.Epsilon)
        {
            var dot = this * b;
            return BfMath.IsZero(dot, tolerance);
        }


        /// <summary>Returns the angle between two Vector objects</summary>
        public double AngleTo(Vec b)
        {
            NVec a1 = ToNormal();
            NVec b1 = b.ToNormal();
            return BfMath.Acos(a1 * b1);
        }

        /// <summary>Returns the angle between two Vector objects</summary>
        /// <param name="b">The other vector</param>
        /// <param name="rotationAxis">The axis of rotation</param>
        /// <returns> angle between two vectors</returns>
        public double AngleTo(Vec b, NVec rotationAxis)
        {
            // atan2(cross·axis, dot) gives a signed angle in (-pi, pi] and needs no normalization.
            // The sign follows the side of the rotation axis that the cross product falls on.
            Vec c = CrossP(b);
            return BfMath.Atan2(c * rotationAxis, this * b);
        }

        /// <summary>Returns the angle between two Vector objects</summary>
        /// <param name="b">The other vector</param>
        /// <returns> angle between two vectors</returns>
        public double AngleTo(NVec b)
        {
            return BfMath.Acos(ToNormal() * b);
        }


        /// <summary>Returns the angle between two Vector objects</summary>
        /// <param name="b">The other vector</param>
        /// <param name="rotationAxis">The axis of rotation</param>
        /// <returns>Angle between two vectors in radian</returns>
        public double AngleTo(NVec b, NVec rotationAxis)
        {
            Vec c = CrossP(b);
            return BfMath.Atan2(c * rotationAxis, this * b);
        }


        /// <returns>the angle between two vectors projected up on the normal plane</returns>
        public double AngleToInPlane(Vec b, NVec normal)
        {
            Vec projectOne = this.ProjectOnPlane(normal);
            Vec projectTwo = b.ProjectOnPlane(normal);
            // If either vector lies along the normal, its projection is near zero and cannot be
            // normalized, so 0 is returned.
            if (BfMath.IsZero(this.CrossP(normal).Length) || BfMath.IsZero(b.CrossP(normal).Length))
                return 0;
            NVec oneNorm = projectOne.ToNormal();
            NVec twoNorm = projectTwo.ToNormal();

            NVec zero = oneNorm.CrossP(twoNorm);
            // acos gives an unsigned angle in [0, pi]. The sign comes from multiplying by the
            // normal's GetParallelDirection of the cross product.
            double dot = BfMath.Acos(oneNorm * twoNorm);
            return normal.GetParallelDirection(zero) * dot;
        }

        /// <param name="b">Another vector</param>
        /// <param name="turnDirection">Direction to turn</param>
        /// <returns>the angle between two vectors</returns>
        public double AngleTo(Vec b, out NVec turnDirection)
        {
            NVec v1 = this.ToNormal();
            NVec v2 = b.ToNormal();
            NVec cross = v1.CrossP(v2);
            var result = v1 * v2;

            // For parallel or antiparallel inputs the cross product is near zero, so some
            // perpendicular of this vector is used as the turn axis instead.
            if (IsParallelTo(b))
                turnDirection = ToNormal().GetPerpendicularVector();
            else
                turnDirection = cross;

            return BfMath.Acos(result);
        }


        /// <summary>Calculates the cross product of this vector and another</summary>
        /// <param name="b">Another vector</param>
        /// <returns>Cross product</returns>
        public Vec CrossP(Vec b)
        {
            return new Vec(_y * b._z - b._y * _z,
                _z * b._x - b._z * _x,
                _x * b._y - b._x * _y);
        }

        /// <summary>Calculates the cross product of this vector and another</summary>
        /// <param name="b">Another vector</param>
        /// <returns>Cross product</returns>
        public Vec CrossP(NVec b)
        {
            return new Vec(_y * b.Z - b.Y * _z,
                _z * b.X - b.Z * _x,
                _x * b.Y - b.X * _y);
        }

        /// <param name="direction">The direction</param>
        /// <param name="angleThreshold">angle boundary used to check alignment</param>
        /// <returns>true if the alignment is beyond what is acceptable(angleThreshold)</returns>
        public bool IsNotAligned(NVec direction, double angleThreshold)
        {
            // Strictly greater than: an angle equal to the threshold still counts as aligned.
            return AngleTo(direction) > angleThreshold;
        }

        public bool IsNotAligned(Vec direction, double angleThreshold)
        {
            return AngleTo(direction) > angleThreshold;
        }


        /// <summary>Scales the vector by a factor</summary>
        /// <param name="a">Scale factor</param>
        /// <returns>Vector scaled using a</returns>
        public Vec Scale(double a)
        {
            // Changes this instance and returns it for chaining; it does not make a copy.
            _x *= a;
            _y *= a;
            _z *= a;
            return this;
        }


        /// <summary>String representation of the vector</summary>
        public override string ToString()
        {
            return $"[{_x}, {_y}, {_z}]";
        }


        /// <summary>Reverses the direction of the vector</summary>
        /// <returns>The same vector in opposite direction</returns>
        public Vec Reverse()
        {
            // Changes this instance in place and returns it. Use the unary minus operator for a
            // new vector.
            _x = -_x;
            _y = -_y;
            _z = -_z;
            return this;
        }


        /// <summary>Sets all components of the vector to zero</summary>
        public void Clear()
        {
            _x = 0;
            _y = 0;
            _z = 0;
        }

        public Vector Clone()
        {
            return new Vector(this);
        }

        /// <summary>Comparison to another vector object</summary>
        public override bool Equals(object obj)
        {
            if (obj is Vec b)
            {
                // Equality is per component within BfMath.Equals. Any non-Vector argument falls
                // back to reference equality.
                return BfMath.Equals(_x, b._x) && BfMath.Equals(_y, b._y) && BfMath.Equals(_z, b._z);
            }

            return ReferenceEquals(this, obj);
        }


        public override int GetHashCode()
        {
            unchecked
            {
                int hash = 1753160635;
                hash = hash * -1521134295 + X.GetHashCode();
                hash = hash * -1521134295 + Y.GetHashCode();
                hash = hash * -1521134295 + Z.GetHashCode();

                return hash;
            }
        }

        /// <summary>Calculates linear interpolation of the vectors</summary>
        /// <param name="start">Start vector</param>
        /// <param name="end">End vector</param>
        /// <param name="amount">Amount</param>
        /// <returns>Linear interpolation of the vectors</returns>
        public static Vec Lerp(Vec start, Vec end, double amount)
        {
            return start + amount * (end - start);
        }

        /// <summary>Pointwise multiplies vector by the vector</summary>
        /// <param name="b">Vector to multiply by</param>
        /// <returns>Vector</returns>
        public Vec PointwiseMultiply(Vec b)
        {
            return new Vec(_x * b._x, _y * b._y, _z * b._z);
        }
        #endregion

        #region operators
        public static Vec operator -(Vec a, Vec b)
        {
            return new Vec(a._x - b._x, a._y - b._y, a._z - b._z);
        }

        public static Vec operator -(NVec a, Vec b)
        {
            return new Vec(a.X - b._x, a.Y - b._y, a.Z - b._z);
        }

        public static Vec operator -(Vec a, NVec b)
        {
            return new Vec(a._x - b.X, a._y - b.Y, a._z - b.Z);
        }


        /// <summary>
        /// Subtracts the scalar from every component, rather than shortening the vector.
        /// </summary>
        public static Vec operator -(Vec a, double b)
        {
            return new Vec(a._x - b, a._y - b, a._z - b);
        }


        public static Vec operator -(Vec a)
        {
            return new Vec(-a._x, -a._y, -a._z);
        }


        public static Vec operator +(Vec a, Vec b)
        {
            return new Vec(a._x + b._x, a._y + b._y, a._z + b._z);
        }


        /// <summary>
        /// Adds the scalar to every component.
        /// </summary>
        public static Vec operator +(Vec a, double b)
        {
            return new Vec(a._x + b, a._y + b, a._z + b);
        }


        /// <summary>
        /// Dot product. Vector times vector is a scalar, not a component-wise product; use
        /// PointwiseMultiply for that.
        /// </summary>
        public static double operator *(Vec a, Vec b)
        {
            return a._x * b._x + a._y * b._y + a._z * b._z;
        }

        public static double operator *(Vec a, Point b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        public static double operator *(Vec a, NVec b)
        {
            return a._x * b.X + a._y * b.Y + a._z * b.Z;
        }

        public static Vec operator *(double a, Vec b)
        {
            return new Vec(b._x * a, b._y * a, b._z * a);
        }


        public static Vec operator *(Vec a, double b)
        {
            return new Vec(a._x * b, a._y * b, a._z * b);
        }


        public static Vec operator /(Vec a, double b)
        {
            return new Vec(a._x / b, a._y / b, a._z / b);
        }


        /// <summary>
        /// Null-safe: two nulls are equal, and a single null is not equal to anything.
        /// </summary>
        public static bool operator ==(Vec leftParam, Vec rightParam)
        {
            return leftParam is not null ? leftParam.Equals(rightParam) : rightParam is null;
        }


        public static bool operator !=(Vec leftParam, Vec rightParam)
        {
            return !(leftParam == rightParam);
        }

        /// <summary>
        /// Implicit, so a NormalVector can be passed wherever a Vector is expected. The result is a
        /// new Vector holding the same components.
        /// </summary>
        public static implicit operator Vec(NVec v) => new Vec(v.X, v.Y, v.Z);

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
                        // Any index outside 0 to 2 throws ArgumentException, not
                        // IndexOutOfRangeException.
                        throw (new ArgumentException("Index out of range"));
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
                        throw (new ArgumentException("Index out of range"));
                }
            }
        }
        #endregion
    }
}
