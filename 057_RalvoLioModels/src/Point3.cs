/*
 * Represents a point in 3D space backed by a MathNet dense vector of three doubles, which X, Y, Z
 * and the indexer read and write directly. Operators mix points with Vector3 values read through
 * I, J and K. Subtracting two points yields a Vector3, and adding or subtracting a vector yields a
 * new Point3. Equality is exact through the vector's own equality and hash, with a separate
 * per-axis tolerance check.
 */
using System;
using System.Diagnostics;
using MathNet.Numerics.LinearAlgebra;
using Newtonsoft.Json;

namespace RalvoLio.Models
{
    [DebuggerDisplay("({X}, {Y}, {Z})")]
    public class Point3 : IEquatable<Point3>
    {
        #region Fields

        internal Vector<double> _data;

        #endregion

        #region Constructors

        public Point3()
        {
            _data = Vector<double>.Build.Dense(3, 0.0);
        }

        /// <summary>
        /// Keeps the given vector itself, so the point and the caller share storage and later
        /// writes through either show in both.
        /// </summary>
        internal Point3(Vector<double> data)
        {
            _data = data;
        }

        /// <summary>
        /// Copies into fresh storage, so the new point does not change when the source does.
        /// </summary>
        public Point3(Point3 point)
        {
            _data = Vector<double>.Build.Dense(3);
            point._data.CopyTo(_data);
        }

        public Point3(Vector3 vector)
        {
            _data = Vector<double>.Build.Dense(3);
            vector._data.CopyTo(_data);
        }

        public Point3(double x, double y, double z)
        {
            _data = Vector<double>.Build.Dense(3);
            _data[0] = x;
            _data[1] = y;
            _data[2] = z;
        }

        /// <summary>
        /// Requires exactly three elements; any other length throws IndexOutOfRangeException,
        /// unlike the implicit conversion below.
        /// </summary>
        internal Point3(double[] p)
        {
            if (p.Length != 3) throw new IndexOutOfRangeException();
            _data = Vector<double>.Build.Dense(3);
            _data.SetValues(p);
        }

        #endregion

        #region Properties

        /// <summary>
        /// JsonRequired makes Json.NET fail deserialization when the property is absent.
        /// </summary>
        [JsonRequired] public double X { get => _data[0]; set => _data[0] = value; }

        [JsonRequired] public double Y { get => _data[1]; set => _data[1] = value; }

        [JsonRequired] public double Z { get => _data[2]; set => _data[2] = value; }

        public double this[int index]
        {
            get => _data[index];
            set => _data[index] = value;
        }

        #endregion

        #region Operators

        // Overloading the subtraction operator
        public static Vector3 operator -(Point3 left, Point3 right)
        {
            return new Vector3(left._data - right._data);
        }

        // Overloading the addition operator
        public static Point3 operator +(Point3 p, Vector3 v)
        {
            return new Point3(p.X + v.I, p.Y + v.J, p.Z + v.K);
        }

        public static Point3 operator +(Vector3 v, Point3 p)
        {
            return p + v;
        }

        // Overloading the subtraction operator
        public static Point3 operator -(Point3 p, Vector3 v)
        {
            return new Point3(p.X - v.I, p.Y - v.J, p.Z - v.K);
        }

        /// <summary>
        /// Subtracts the point from the vector component by component and returns a point: v
        /// (5,5,5) minus p (1,2,3) gives (4,3,2).
        /// </summary>
        public static Point3 operator -(Vector3 v, Point3 p)
        {
            return new Point3(v.I - p.X, v.J - p.Y, v.K - p.Z);
        }

        // Overloading the negation operator
        public static Point3 operator -(Point3 p)
        {
            return new Point3(-p.X, -p.Y, -p.Z);
        }

        /// <summary>
        /// Copies at most the first three elements and leaves the rest at zero, so {1,2} becomes
        /// (1,2,0) and {1,2,3,4} becomes (1,2,3).
        /// </summary>
        public static implicit operator Point3(double[] doubleArray)
        {
            Point3 returnPoint3 = new Point3();
            for (int i = 0; i < Math.Min(doubleArray.Length, 3); i++)
                returnPoint3[i] = doubleArray[i];
            return returnPoint3;
        }

        #endregion

        #region Methods

        public override int GetHashCode()
        {
            if (_data == null) return 0;
            return _data.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((Point3)obj);
        }

        /// <summary>
        /// Each axis is checked on its own, so the accepted region is a box rather than a sphere:
        /// (0,0,0) and (0.1,0.1,0.1) match at tolerance 0.1 although they are about 0.173 apart.
        /// </summary>
        public bool Equals(object obj, double tolerance)
        {
            var other = obj as Point3;
            if (other == null) return false;
            return
                    (Math.Abs(X - other.X) <= tolerance) &&
                    (Math.Abs(Y - other.Y) <= tolerance) &&
                    (Math.Abs(Z - other.Z) <= tolerance);
        }

        public bool Equals(Point3 other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;
            return Equals(_data, other._data);
        }

        #endregion
    }
}
