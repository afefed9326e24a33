/*
 * Holds a rotation as an angle and an axis vector. It can be built from a Quaternion, or from a
 * Transform3 by way of a Quaternion, and compared with those types either exactly or within a
 * tolerance. A tolerance comparison first turns the other value into an AngleAxis, then compares
 * angle and axis separately.
 */
using System;

namespace RalvoLio.Models
{
    public class AngleAxis : IEquatable<AngleAxis>
    {
        public double Angle { get; set; }

        public Vector3 Axis { get; set; }

        /// <summary>
        /// Zero angle about +Z, so the default is the identity rotation.
        /// </summary>
        public AngleAxis()
        {
            Angle = 0;
            Axis = new Vector3(0.0, 0.0, 1.0);
        }

        public AngleAxis(double angle, Vector3 axis)
        {
            Angle = angle;
            Axis = axis;
        }

        /// <summary>
        /// Takes the quaternion's W as cos(angle/2) and divides X, Y and Z by sin(angle/2) = sqrt(1
        /// − W²). When that sine squared is below 1E-06 the raw components are kept, so nothing is
        /// divided by almost zero. Example: W = X = 0.7071 gives angle π/2, s = 0.7071 and axis (1,
        /// 0, 0).
        /// </summary>
        public AngleAxis(Quaternion source)
        {
            Axis = new Vector3(0, 0, 0);
            Angle = 2 * Math.Acos(source.W);
            if (1 - source.W * source.W < 1E-06)
            {
                Axis[0] = source.X;
                Axis[1] = source.Y;
                Axis[2] = source.Z;
            }
            else
            {
                double s = Math.Sqrt(1 - source.W * source.W);
                Axis[0] = source.X / s;
                Axis[1] = source.Y / s;
                Axis[2] = source.Z / s;
            }
        }

        public AngleAxis(Transform3 source) : this(new Quaternion(source))
        {
        }

        public override int GetHashCode()
        {
            unchecked
            {
                return (Angle.GetHashCode() * 397) ^ (Axis != null ? Axis.GetHashCode() : 0);
            }
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((AngleAxis) obj);
        }

        public bool Equals(object obj, double tolerance)
        {
            switch (obj)
            {
                case Quaternion other:
                    return Equals(new AngleAxis(other), tolerance);
                // A transform matches only when its Offset is within tolerance of the origin and
                // its rotation, converted through a Quaternion, matches as well.
                case Transform3 other:
                    return
                        other.Offset.Equals(new Point3(0.0, 0.0, 0.0), tolerance) &&
                        Equals(new AngleAxis(other), tolerance);
                case AngleAxis other:
                    return
                        Math.Abs(Angle - other.Angle) <= tolerance &&
                        Axis.Equals(other.Axis, tolerance);
                default:
                    return false;
            }
        }

        public bool Equals(AngleAxis other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;
            return Angle.Equals(other.Angle) && Equals(Axis, other.Axis);
        }
    }
}
