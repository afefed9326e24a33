/*
 * Wraps a three-element MathNet dense vector as a mutable vector with I, J and K components, which
 * Transform3 uses for axes and rows. Arithmetic operators return new instances, while Normalize
 * and GramSchmidtOrthogonalize change the instance by replacing its _data. Equality is exact
 * through the underlying vector, and a separate overload compares each component within a
 * tolerance. Helpers provide the cross product, a numerically stable angle, and construction of a
 * perpendicular unit vector.
 */
using MathNet.Numerics.LinearAlgebra;
using System;
using System.Diagnostics;

namespace RalvoLio.Models
{
    [DebuggerDisplay("({I}, {J}, {K})")]
    public class Vector3 : IEquatable<Vector3>
    {
        /// <summary>
        /// Has length 3 when built by the public constructors; the internal Vector&lt;double&gt;
        /// constructor stores whatever vector it is given.
        /// </summary>
        internal Vector<double> _data;

        #region constructors
        public Vector3()
        {
            _data = Vector<double>.Build.Dense(3, 0);
        }

        /// <summary>
        /// Stores the given vector without copying, so this Vector3 and whoever holds data share
        /// storage until Normalize or GramSchmidtOrthogonalize replaces _data.
        /// </summary>
        internal Vector3(Vector<double> data)
        {
            _data = data;
        }

        /// <summary>
        /// Copies into a fresh vector, so the two instances are independent.
        /// </summary>
        public Vector3(Vector3 vector)
        {
            _data = Vector<double>.Build.Dense(3);
            vector._data.CopyTo(_data);
        }

        /// <summary>
        /// Copies the point's coordinates into a new vector; Transform3.RotateAboutLine uses this
        /// to treat a point as a vector from the origin.
        /// </summary>
        public Vector3(Point3 point)
        {
            _data = Vector<double>.Build.Dense(3);
            point._data.CopyTo(_data);
        }

        public Vector3(double i, double j, double k)
        {
            _data = Vector<double>.Build.Dense(3);
            _data[0] = i;
            _data[1] = j;
            _data[2] = k;
        }

        /// <summary>
        /// Throws IndexOutOfRangeException unless there are exactly three values; SetValues copies
        /// them into a fresh vector.
        /// </summary>
        internal Vector3(double[] v)
        {
            if (v.Length != 3)
            {
                throw new IndexOutOfRangeException();
            }

            _data = Vector<double>.Build.Dense(3);
            _data.SetValues(v);
        }
        #endregion constructors
        #region static methods
        /// <summary>
        /// Builds the vector, then normalizes it; for example, (3,0,4) gives (0.6,0,0.8).
        /// </summary>
        public static Vector3 UnitVector(double i, double j, double k)
        {
            Vector3 v = new Vector3(i, j, k);
            v.Normalize();
            return v;
        }

        /// <summary>
        /// Works on a copy, so inVector is left unchanged.
        /// </summary>
        public static Vector3 UnitVector(Vector3 inVector)
        {
            Vector3 outVector = new Vector3(inVector);
            outVector.Normalize();
            return outVector;
        }
        #endregion static methods

        #region instance methods
        /// <summary>
        /// Gets or sets the i.
        /// </summary>
        /// <value>The i.</value>
        [Newtonsoft.Json.JsonRequired]
        public double I
        {
            get { return _data[0]; }
            set { _data[0] = value; }
        }

        [Newtonsoft.Json.JsonRequired]
        public double J
        {
            get { return _data[1]; }
            set { _data[1] = value; }
        }

        /// <summary>
        /// Gets or sets the k.
        /// </summary>
        /// <value>The k.</value>
        [Newtonsoft.Json.JsonRequired]
        public double K
        {
            get { return _data[2]; }
            set { _data[2] = value; }
        }

        /// <summary>
        /// Index 0, 1 and 2 map to I, J and K; the underlying vector rejects any other index.
        /// </summary>
        public double this[int index]
        {
            get { return _data[index]; }
            set { _data[index] = value; }
        }

        /// <summary>
        /// Replaces _data with a new unit-length vector under the Euclidean norm and returns this
        /// for chaining, so the instance itself changes. A Vector&lt;double&gt; shared through the
        /// internal constructor keeps its old values.
        /// </summary>
        public Vector3 Normalize()
        {
            _data = _data.Normalize(2);
            return this;
        }
        /// <summary>
        /// Norm and Magnitude both give the Euclidean length, for example 5 for (3,4,0); Magnitude
        /// computes it directly from the components.
        /// </summary>
        public double Norm()
        {
            return _data.Norm(2);
        }

        public double Magnitude()
        {
            return Math.Sqrt(I * I + J * J + K * K);
        }

        /// <summary>
        /// Right-handed: (1,0,0) × (0,1,0) = (0,0,1). Transform3's Set*Axis methods depend on this
        /// operand order to keep X × Y = Z.
        /// </summary>
        public Vector3 CrossProduct(Vector3 v)
        {
            return new Vector3(J * v.K - K * v.J, K * v.I - I * v.K, I * v.J - J * v.I);
        }

        public double DotProduct(Vector3 vector)
        {
            return (this * vector);
        }

        /// <summary>
        /// Computes 2·atan2(|u − v|, |u + v|) on the unit vectors rather than acos of the dot
        /// product, which loses precision near 0 and π. The result is in radians, from 0 to π.
        /// Example: (1,0,0) and (0,1,0) give 2·atan2(√2, √2) = π/2, and opposite vectors give
        /// 2·atan2(2, 0) = π. The inputs are not modified.
        /// </summary>
        public static double AngleBetween(Vector3 left, Vector3 right)
        {
            var leftUnit = left._data.Normalize(2);
            var rightUnit = right._data.Normalize(2);
            double sum = (leftUnit + rightUnit).Norm(2);
            double difference = (leftUnit - rightUnit).Norm(2);
            return 2.0 * Math.Atan2(difference, sum);
        }

        public void GramSchmidtOrthogonalize(Vector3 unitVector)
        {
            // Subtracts the component along unitVector, which must have length one; otherwise the
            // removed part is scaled by its squared length. Example: (1,1,0) against (1,0,0)
            // becomes (0,1,0). The result is not normalized.
            _data = _data - _data.DotProduct(unitVector._data) * unitVector._data;
        }

        public int MaxAbsIndex()
        {
            return _data.AbsoluteMaximumIndex();
        }

        public double MaxAbsValue()
        {
            return _data.AbsoluteMaximum();
        }

        /// <summary>
        /// Gets the largest absolute value in the vector.
        /// </summary>
        public (int index, double value) MaxAbsValueAndIndex()
        {
            // The strict > keeps the first index on ties and leaves (0, 0) for the zero vector;
            // for example, (1,−3,3) gives (1, 3).
            double value = 0;
            int index = 0;

            for (var idx = 0; idx < _data.Count; idx++)
            {
                var item = _data[idx];
                double absolute = Math.Abs(item);

                if (absolute > value)
                {
                    value = absolute;
                    index = idx;
                }
            }

            return (index, value);
        }

        /// <summary>
        /// Returns a unit vector perpendicular to this one. The seed sits on the axis after the
        /// largest-magnitude component, so it cannot be parallel to this vector, and removing the
        /// parallel part leaves a nonzero remainder. Example: (3,1,0) seeds (0,3,0); removing its
        /// part along (3,1,0)/√10 leaves (−0.9,2.7,0), which normalizes to about (−0.316,0.949,0).
        /// </summary>
        public Vector3 ConstructOrthogonalVector()
        {
            (int index, double value) = MaxAbsValueAndIndex();
            double norm = Norm();

            Vector3 result = new Vector3();
            // Only an exactly zero vector lands here; it has no direction, so (1,0,0) is returned.
            if (norm == 0)
            {
                result[0] = 1;
                return result;
            }

            result[index] = 0;
            result[(index + 1) % 3] = value;
            result[(index + 2) % 3] = 0;

            // Uses a normalized copy because GramSchmidtOrthogonalize expects a unit vector; this
            // instance is left unchanged.
            Vector3 unitv = new Vector3(this);
            unitv.Normalize();
            result.GramSchmidtOrthogonalize(unitv);
            result.Normalize();

            return result;
        }
        #endregion instance methods

        #region operators
        /// <summary>
        /// Vector * Vector is the dot product and returns a double; the scalar overloads below
        /// scale instead.
        /// </summary>
        public static double operator *(Vector3 left, Vector3 right)
        {
            return left._data.DotProduct(right._data);
        }

        public static Vector3 operator *(Vector3 v, double scalar)
        {
            return scalar * v;
        }

        public static Vector3 operator *(double scalar, Vector3 v)
        {
            return new Vector3(scalar * v.I, scalar * v.J, scalar * v.K);
        }

        /// <summary>
        /// Division by zero follows double arithmetic and gives infinities or NaN rather than
        /// throwing.
        /// </summary>
        public static Vector3 operator /(Vector3 v, double scalar)
        {
            return new Vector3(v.I / scalar, v.J / scalar, v.K / scalar);
        }

        /// <summary>
        /// Wraps the freshly computed MathNet result without a further copy.
        /// </summary>
        public static Vector3 operator +(Vector3 left, Vector3 right)
        {
            return new Vector3(left._data + right._data);
        }

        public static Vector3 operator -(Vector3 left, Vector3 right)
        {
            return new Vector3(left._data - right._data);
        }

        public static Vector3 operator -(Vector3 v)
        {
            return new Vector3(-v.I, -v.J, -v.K);
        }

        /// <summary>
        /// Copies at most three values; missing ones stay 0 and extra ones are ignored, so {1,2}
        /// becomes (1,2,0).
        /// </summary>
        public static implicit operator Vector3(double[] doubleArray)
        {
            var result = new Vector3();
            for (int idx = 0; idx < Math.Min(doubleArray.Length, 3); idx++)
            {
                result[idx] = doubleArray[idx];
            }
            return result;
        }
        #endregion operators
        #region iequatable
        /// <summary>
        /// Based on the underlying vector, consistent with the exact Equals below; vectors that are
        /// equal only within a tolerance may hash differently.
        /// </summary>
        public override int GetHashCode()
        {
            if (_data != null)
                return _data.GetHashCode();
            return 0;
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            // Requires an exact runtime type match, so a derived-type instance never equals a
            // plain Vector3.
            if (obj.GetType() != GetType())
                return false;
            return Equals((Vector3)obj);
        }

        /// <summary>
        /// Checks each component's absolute difference, not the Euclidean distance: (0,0,0) and
        /// (0.1,0.1,0.1) match at tolerance 0.1. Any object that is not a Vector3, including null,
        /// gives false.
        /// </summary>
        public bool Equals(object obj, double tolerance)
        {
            if (!(obj is Vector3 other))
                return false;

            return Math.Abs(this.I - other.I) <= tolerance
               && Math.Abs(this.J - other.J) <= tolerance
               && Math.Abs(this.K - other.K) <= tolerance;
        }

        public bool Equals(Vector3 other)
        {
            if (other == null)
                return false;
            if (ReferenceEquals(this, other))
                return true;

            // Compares elements exactly through the MathNet vector's Equals, with no tolerance.
            return object.Equals(_data, other._data);
        }
        #endregion
    }
}
