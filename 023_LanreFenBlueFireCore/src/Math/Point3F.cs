/*
 * Compact single-precision 3D point laid out for MessagePack, convertible to the double-precision
 * Point and to the protobuf point message. Unlike Point, equality compares components exactly and
 * the hash combines the three component hashes. The difference or sum of two of these points comes
 * back as a System.Numerics.Vector3.
 */
using System;
using System.Collections.Generic;
using System.Numerics;
using System.Runtime.CompilerServices;
using MessagePack;

namespace LanreFen.BlueFire.Core.Math
{
    [MessagePackObject(false)]
    public struct Point3F : IEquatable<Point3F>
    {
        /// <summary>
        /// MessagePack integer keys 0 to 2 set the array positions that are written, so changing
        /// them changes the format.
        /// </summary>
        [Key(0)]
        public float X;
        [Key(1)]
        public float Y;
        [Key(2)]
        public float Z;

        public Point3F(float x, float y, float z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        /// <summary>
        /// Narrows each double coordinate to float; a null Point throws when its X is read.
        /// </summary>
        public Point3F(Point p)
        {
            X = (float)p.X;
            Y = (float)p.Y;
            Z = (float)p.Z;
        }

        /// <summary>
        /// Takes the first three entries and ignores the rest.
        /// </summary>
        public Point3F(IReadOnlyList<float> data)
            : this(data[0], data[1], data[2])
        { }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void CopyTo(float[] array)
        {
            CopyTo(array, 0);
        }

        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        public void CopyTo(float[] array, int index)
        {
            array[index] = X;
            array[index + 1] = Y;
            array[index + 2] = Z;
        }

        public static implicit operator LanreFen.HW.Common.Point(Point3F p)
        {
            return new LanreFen.HW.Common.Point { X = p.X, Y = p.Y, Z = p.Z };
        }

        public static implicit operator Point3F(LanreFen.HW.Common.Point p)
        {
            return new Point3F(p.X, p.Y, p.Z);
        }

        /// <summary>
        /// Same split as Point: point plus or minus point gives a Vector3, while point plus or
        /// minus a Vector3 gives a Point3F.
        /// </summary>
        public static Vector3 operator +(Point3F a, Point3F b)
        {
            return new Vector3(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        }

        public static Point3F operator +(Point3F a, Vector3 b)
        {
            return new Point3F(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        }

        public static Point3F operator -(Point3F a, Vector3 b)
        {
            return new Point3F(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        }

        public static Vector3 operator -(Point3F a, Point3F b)
        {
            return new Vector3(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        }

        public bool Equals(Point3F other)
        {
            return X == other.X && Y == other.Y && Z == other.Z;
        }

        public override bool Equals(object obj)
        {
            return obj is Point3F && Equals((Point3F)obj);
        }

        /// <summary>
        /// Multiply-by-397-and-XOR combine of the component hashes; unchecked lets the
        /// multiplication wrap instead of throwing in a checked build.
        /// </summary>
        public override int GetHashCode()
        {
            unchecked
            {
                var hashCode = X.GetHashCode();
                hashCode = (hashCode * 397) ^ Y.GetHashCode();
                hashCode = (hashCode * 397) ^ Z.GetHashCode();
                return hashCode;
            }
        }
    }
}
