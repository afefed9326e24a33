/*
 * Represents a rotation as a quaternion with vector part X, Y, Z and scalar part W, defaulting to
 * the identity (0, 0, 0, 1). It converts from an AngleAxis or from a Transform3's rotation rows,
 * rotates Vector3 values and composes with other quaternions. It compares either exactly or per
 * component within a tolerance.
 */
using System;
using System.Diagnostics;

namespace RalvoLio.Models
{
    [DebuggerDisplay("({X}, {Y}, {Z}), {W}")]
    public class Quaternion : IEquatable<Quaternion>
    {
        public double X { get; set; }

        public double Y { get; set; }

        public double Z { get; set; }

        public double W { get; set; }

        public Quaternion()
        {
            X = 0;
            Y = 0;
            Z = 0;
            W = 1;
        }

        public Quaternion(double x, double y, double z, double w)
        {
            X = x;
            Y = y;
            Z = z;
            W = w;
        }

        /// <summary>
        /// Uses the sine and cosine of half the angle: π about (0,0,1) gives (0, 0, 1, 0). The axis
        /// is not normalized here, so the result has unit length only when Axis has length 1.
        /// </summary>
        public Quaternion(AngleAxis angleAxis)
        {
            double d = Math.Sin(angleAxis.Angle / 2);
            X = angleAxis.Axis.I * d;
            Y = angleAxis.Axis.J * d;
            Z = angleAxis.Axis.K * d;
            W = Math.Cos(angleAxis.Angle / 2);
        }

        public Quaternion(Transform3 value)
        {
            // For a rotation matrix this sum equals 4W², so the identity gives 4, then s = 4 and
            // (0, 0, 0, 1).
            var trace = 1 + value.Row0.I + value.Row1.J + value.Row2.K;

            if (trace > 1e-5f)
            {
                var s = Math.Sqrt(trace) * 2;
                X = (value.Row2.J - value.Row1.K) / s;
                Y = (value.Row0.K - value.Row2.I) / s;
                Z = (value.Row1.I - value.Row0.J) / s;
                W = s / 4;
            }
            else if (value.Row0.I > value.Row1.J && value.Row0.I > value.Row2.K)
            {
                // A near-zero W would make s tiny, so the largest diagonal term decides which
                // component comes from the square root instead. Example: a half turn about X has
                // diagonal (1, −1, −1) and sum 0, so this branch gives s = 4, X = 1 and W = Y = Z
                // = 0.
                var s = Math.Sqrt(1 + value.Row0.I - value.Row1.J - value.Row2.K) * 2;
                W = (value.Row2.J - value.Row1.K) / s;
                X = s / 4;
                Y = (value.Row1.I + value.Row0.J) / s;
                Z = (value.Row0.K + value.Row2.I) / s;
            }
            else if (value.Row1.J > value.Row2.K)
            {
                var s = Math.Sqrt(1 + value.Row1.J - value.Row0.I - value.Row2.K) * 2;
                W = (value.Row0.K - value.Row2.I) / s;
                X = (value.Row1.I + value.Row0.J) / s;
                Y = s / 4;
                Z = (value.Row2.J + value.Row1.K) / s;
            }
            else
            {
                var s = Math.Sqrt(1 + value.Row2.K - value.Row0.I - value.Row1.J) * 2;
                W = (value.Row1.I - value.Row0.J) / s;
                X = (value.Row0.K + value.Row2.I) / s;
                Y = (value.Row2.J + value.Row1.K) / s;
                Z = s / 4;
            }
        }

        // rotate vector3 by quaternion
        public static Vector3 operator *(Quaternion lhs, Vector3 rhs)
        {
            // Computes 2(u·v)u + (w² − u·u)v + 2w(u×v), which rotates the vector when the
            // quaternion has unit length. Example: 90° about Z, (0, 0, 0.7071, 0.7071), turns (1,
            // 0, 0) into (0, 1, 0).
            var uqv = new Vector3(lhs.X, lhs.Y, lhs.Z);
            var w = lhs.W;
            return 2 * uqv.DotProduct(rhs) * uqv + (w * w - uqv.DotProduct(uqv)) * rhs + 2 * w * uqv.CrossProduct(rhs);
        }

        /// <summary>
        /// Hamilton product: w = w1w2 − v1·v2 and v = w1v2 + w2v1 + v1×v2. Rotating by the product
        /// applies rhs first, then lhs.
        /// </summary>
        public static Quaternion operator *(Quaternion lhs, Quaternion rhs)
        {
            var v1 = new Vector3(lhs.X, lhs.Y, lhs.Z);
            var v2 = new Vector3(rhs.X, rhs.Y, rhs.Z);
            var w = (lhs.W * rhs.W) - v1.DotProduct(v2);
            var v = (lhs.W * v2) + (rhs.W * v1) + v1.CrossProduct(v2);
            return new Quaternion(v.I, v.J, v.K, w);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                var hashCode = X.GetHashCode();
                hashCode = (hashCode * 397) ^ Y.GetHashCode();
                hashCode = (hashCode * 397) ^ Z.GetHashCode();
                hashCode = (hashCode * 397) ^ W.GetHashCode();
                return hashCode;
            }
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((Quaternion)obj);
        }

        public bool Equals(object obj, double tolerance)
        {
            switch (obj)
            {
                // Components are compared directly, so q and −q, which stand for the same
                // rotation, do not match.
                case Quaternion other:
                    return
                            (Math.Abs(X - other.X) <= tolerance) &&
                            (Math.Abs(Y - other.Y) <= tolerance) &&
                            (Math.Abs(Z - other.Z) <= tolerance) &&
                            (Math.Abs(W - other.W) <= tolerance);
                // Only the transform's rotation rows are converted; its Offset takes no part here,
                // unlike in the AngleAxis tolerance check.
                case Transform3 other:
                    return Equals(new Quaternion(other), tolerance);
                case AngleAxis other:
                    return Equals(new Quaternion(other), tolerance);
                default:
                    return false;
            }
        }

        public bool Equals(Quaternion other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;
            return X.Equals(other.X) && Y.Equals(other.Y) && Z.Equals(other.Z) && W.Equals(other.W);
        }
    }
}
