/*
 * Represents a rotation as a four-component quaternion held in _x, _y, _z and _w, with W as the
 * scalar part. The component constructors, the axis-angle constructor and the multiplication
 * operator rescale their result to unit norm, while the property setters and the copy constructor
 * keep values as given. Slerp, Inverse, AngleTo and GetScaledAxisAngle work from that unit form,
 * and both Equals overloads treat q and -q as the same rotation. Because of the opt-in member
 * mode, Json.NET serializes only the four fields.
 */
using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// A Quaternion class
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class Quaternion
    {
        #region fields

        [JsonProperty]
        private double _x;
        [JsonProperty]
        private double _y;
        [JsonProperty]
        private double _z;
        [JsonProperty]
        private double _w;

        #endregion

        #region ctors

        /// <summary>
        /// Starts as the identity rotation: X, Y and Z keep their default of zero and W is set to
        /// one.
        /// </summary>
        public Quaternion()
        {
            W = 1;
        }

        /// <summary>
        /// Divides the four values by their norm, so (0, 0, 0, 2) becomes the identity. The values
        /// must not all be zero, because the norm is the divisor.
        /// </summary>
        public Quaternion(
            double x,
            double y,
            double z,
            double w)
        {
            _x = x;
            _y = y;
            _z = z;
            _w = w;
            NormalizeThis();
        }

        /// <summary>
        /// Builds the rotation of angle radians about axis: the axis is scaled by sin(angle/2) and
        /// W = cos(angle/2). For axis (0, 0, 1) and angle π this gives (0, 0, 1, 0). The final
        /// normalization rescales the result if the axis components are not of unit length.
        /// </summary>
        public Quaternion(
            NormalVector axis,
            double angle)
        {
            var sinhalf = BfMath.Sin(angle / 2);
            X = axis.X * sinhalf;
            Y = axis.Y * sinhalf;
            Z = axis.Z * sinhalf;
            W = BfMath.Cos(angle / 2);
            NormalizeThis();
        }

        /// <summary>
        /// Copies the components as stored, without normalizing, so values written through the
        /// setters carry over unchanged.
        /// </summary>
        public Quaternion(
            Quaternion copy)
        {
            _x = copy.X;
            _y = copy.Y;
            _z = copy.Z;
            _w = copy.W;
        }

        #endregion

        #region properties

        /// <summary>
        /// Returns a new instance on each access, so changing the result never alters a shared
        /// identity.
        /// </summary>
        public static Quaternion Identity => new Quaternion(0.0, 0.0, 0.0, 1.0);
        
        /// <summary>
        /// The component setters store values directly and do not renormalize.
        /// </summary>
        public double X
        {
            get => _x;
            set => _x = value;
        }

        public double Y
        {
            get => _y;
            set => _y = value;
        }

        public double Z
        {
            get => _z;
            set => _z = value;
        }

        public double W
        {
            get => _w;
            set => _w = value;
        }

        /// <summary>
        /// The vector-part length is never negative, so Atan2 lies in [0, π] and the angle lies in
        /// [0, 2π]. For (0, 0, 1, 0) the angle is 2·Atan2(1, 0) = π.
        /// </summary>
        public double Angle
        {
            get
            {
                var vp = BfMath.Sqrt(X * X + Y * Y + Z * Z);
                // Atan2 gives the rotation angle whatever the size of vp, also close to zero.
                return (2.0 * BfMath.Atan2(vp, W));
            }
        }

        public double Max => BfMath.Max(_x, _y, _z, _w);

        /// <summary>
        /// Reports the largest component as 1 for X, 2 for Y, 3 for Z and 0 for W, unlike the X, Y,
        /// Z, W order of ToArray. Ties go to the earlier of X, Y, Z, then W, so (0.5, 0.5, 0, 0)
        /// gives 1.
        /// </summary>
        public int MaxIndex
        {
            get
            {
                if (_x >= _y && _x >= _z && _x >= _w)
                    return 1;

                if (_y >= _z && _y >= _w)
                    return 2;

                if (_z >= _w)
                    return 3;

                return 0;
            }
        }

        public double Min => BfMath.Min(_x, _y, _z, _w);

        /// <summary>
        /// Uses the same index scheme and the same tie rule for the smallest component.
        /// </summary>
        public int MinIndex
        {
            get
            {
                if (_x <= _y && _x <= _z && _x <= _w)
                    return 1;

                if (_y <= _z && _y <= _w)
                    return 2;

                if (_z <= _w)
                    return 3;

                return 0;
            }
        }

        #endregion

        #region methods


        /// <summary>
        /// Interpolates along the shorter arc between two rotations. d is their four-component dot
        /// product, and a negative d flips the sign of end's weight, because end and -end describe
        /// the same rotation.
        /// </summary>
        public static Quaternion Slerp(Quaternion start, Quaternion end, double amount)
        {
            double coeff1, coeff2;
            var d = start.W * end.W + start.X * end.X + start.Y * end.Y + start.Z * end.Z;

            // Nearly equal inputs use plain linear weights, since sin(th) would approach zero and
            // its inverse would blow up. The constructor then renormalizes the blend.
            if (BfMath.Abs(d) > 0.999999)
            {
                coeff1 = 1.0 - amount;
                coeff2 = amount * BfMath.Sign(d);
            }
            else
            {
                // With d = 0.5, th = π/3 and amount = 0.5, both weights are sin(π/6)/sin(π/3) ≈
                // 0.577. An amount of 0 yields start and 1 yields the sign-adjusted end.
                var th = BfMath.Acos(BfMath.Abs(d));
                var invSin = 1.0 / BfMath.Sin(th);
                coeff1 = BfMath.Sin((1.0 - amount) * th) * invSin;
                coeff2 = BfMath.Sin(amount * th) * invSin * BfMath.Sign(d);
            }

            return new Quaternion(
                coeff1 * start.X + coeff2 * end.X,
                coeff1 * start.Y + coeff2 * end.Y,
                coeff1 * start.Z + coeff2 * end.Z,
                coeff1 * start.W + coeff2 * end.W);
        }

        /// <summary>
        /// Normalizes a copy and then negates its vector part; for a unit quaternion this conjugate
        /// is the inverse rotation. This instance is left unchanged.
        /// </summary>
        public Quaternion Inverse()
        {
            var result = new Quaternion(this);
            result.NormalizeThis();
            result.X = -result.X;
            result.Y = -result.Y;
            result.Z = -result.Z;
            return result;
        }

        /// <summary>
        /// Builds a new Transform on each call and passes this quaternion to SetRotationQuaternion.
        /// </summary>
        public Transform GetTransform()
        {
            var total = new Transform();
            total.SetRotationQuaternion(this);
            return total;
        }

        /// <summary>
        /// Returns the rotation vector, which is the unit rotation axis scaled by the rotation
        /// angle.
        /// </summary>
        public Vector GetScaledAxisAngle()
        {
            var retValue = new Vector();
            var vp = X * X + Y * Y + Z * Z;
            if (vp > 1e-06)
            {
                var vpsqrt = BfMath.Sqrt(vp);

                // Dividing the full angle by the vector-part length lets the multiplications below
                // turn the components directly into axis times angle.
                var angle = 2.0 * BfMath.Atan2(vpsqrt, W) / vpsqrt;

                //Check if angle is valid
                if (BfMath.Abs(angle) > System.Math.PI)
                {
                    // Negating all four components keeps the same rotation but changes this
                    // instance in place. For (0, 0, 0.8, -0.6) the first factor is 2·Atan2(0.8,
                    // -0.6)/0.8 ≈ 5.54, which is above π. After the flip the factor is ≈ -2.32,
                    // and Z·factor ≈ 1.85.
                    ChangeSign();
                    angle = 2.0 * BfMath.Atan2(vpsqrt, W) / vpsqrt;
                }

                //Now we have a valid angle
                retValue.X = X * angle;
                retValue.Y = Y * angle;
                retValue.Z = Z * angle;
            }
            else
            {
                // With an almost zero vector part the axis is undefined. The code picks the unit
                // axis of the component with the largest magnitude, falling back to X on ties.
                retValue = Vector.UnitX;
                if (BfMath.Abs(Y) > BfMath.Abs(X) || BfMath.Abs(Z) > BfMath.Abs(X))
                    retValue = BfMath.Abs(Z) > BfMath.Abs(Y) ? Vector.UnitZ : Vector.UnitY;
                var angle1 = 2.0 * BfMath.Atan2(BfMath.Sqrt(vp), W);
                // W near -1 gives an angle within BfMath.Equals of 2π, a full turn, which is
                // mapped to zero.
                if (BfMath.Equals(BfMath.Abs(angle1), 2 * System.Math.PI))
                    angle1 = 0.0;
                retValue *= angle1;
            }
            return retValue;
        }

        public Quaternion Clone()
        {
            return new Quaternion(this);
        }

        /// <summary>
        /// Negates all four components in place; q and -q describe the same rotation.
        /// </summary>
        public void ChangeSign()
        {
            _x = -_x;
            _y = -_y;
            _z = -_z;
            _w = -_w;
        }

        public double Norm()
        {
            return BfMath.Sqrt(_x * _x + _y * _y + _z * _z + _w * _w);
        }

        public double VectorPartNorm()
        {
            return BfMath.Sqrt(_x * _x + _y * _y + _z * _z);
        }

        /// <summary>
        /// Rescales in place by the four-component norm, so the norm must be nonzero.
        /// </summary>
        private void NormalizeThis()
        {
            var norm = Norm();
            _x /= norm;
            _y /= norm;
            _z /= norm;
            _w /= norm;
        }

        /// <summary>
        /// Takes twice the arcsine of the vector-part length of this·q⁻¹. The product is normalized
        /// and its vector-part length is non-negative, so the result lies in [0, π].
        /// </summary>
        public double AngleTo(Quaternion q)
        {
            return 2.0 * BfMath.Asin((this * q.Inverse()).VectorPartNorm());
        }

        public double AbsoluteAngleTo(Quaternion q)
        {
            return BfMath.Abs(AngleTo(q));
        }

        /// <summary>
        /// Accepts q2 equal to either this or its negation, since both describe the same rotation.
        /// q2 must not be null, because its fields are read directly.
        /// </summary>
        public bool Equals(Quaternion q2)
        {
            if (ReferenceEquals(this, q2)) return true;

            return (BfMath.Equals(_x, q2._x)
                    && BfMath.Equals(_y, q2._y)
                    && BfMath.Equals(_z, q2._z)
                    && BfMath.Equals(_w, q2._w))
                   || (BfMath.Equals(_x, -q2._x)
                       && BfMath.Equals(_y, -q2._y)
                       && BfMath.Equals(_z, -q2._z)
                       && BfMath.Equals(_w, -q2._w));
        }

        /// <summary>
        /// Runs the same two-sign test as Equals(q2), passing tolerance to each component
        /// comparison.
        /// </summary>
        public bool Equals(Quaternion q2, double tolerance)
        {
            if (ReferenceEquals(this, q2)) return true;

            return (BfMath.Equals(_x, q2._x, tolerance)
                    && BfMath.Equals(_y, q2._y, tolerance)
                    && BfMath.Equals(_z, q2._z, tolerance)
                    && BfMath.Equals(_w, q2._w, tolerance))
                   || (BfMath.Equals(_x, -q2._x, tolerance)
                       && BfMath.Equals(_y, -q2._y, tolerance)
                       && BfMath.Equals(_z, -q2._z, tolerance)
                       && BfMath.Equals(_w, -q2._w, tolerance));
        }

        public double[] ToArray()
        {
            return new double[] { _x, _y, _z, _w };
        }

        #endregion

        #region overloading

        /// <summary>
        /// Hamilton product with q as the left factor; it does not commute. For q = (1, 0, 0, 0)
        /// and r = (0, 1, 0, 0) the result is (0, 0, 1, 0). The initializer overwrites the W = 1
        /// set by the default constructor, and the result is then normalized.
        /// </summary>
        public static Quaternion operator *(Quaternion q, Quaternion r)
        {
            var newVal = new Quaternion
            {
                W = r.W * q.W - r.X * q.X - r.Y * q.Y - r.Z * q.Z,
                X = r.W * q.X + r.X * q.W - r.Y * q.Z + r.Z * q.Y,
                Y = r.W * q.Y + r.X * q.Z + r.Y * q.W - r.Z * q.X,
                Z = r.W * q.Z - r.X * q.Y + r.Y * q.X + r.Z * q.W
            };
            newVal.NormalizeThis();
            return newVal;
        }

        #endregion
    }
}
