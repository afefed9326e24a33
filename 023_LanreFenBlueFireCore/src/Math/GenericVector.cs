using System;
using System.Linq;

using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    ///     Represents a vector of n dimensions
    /// </summary>
    [JsonObject(MemberSerialization.OptIn)]
    [Serializable]
    public class GenericVector
    {
        /// <summary>
        /// Vector length is fixed at construction; no member adds or removes coordinates, and
        /// arithmetic results take their length from the left operand.
        /// </summary>
        [JsonProperty]
        private readonly double[] _data;

        public GenericVector(int n)
        {
            _data = new double[n];
        }

        /// <summary>
        /// The passed array is kept, not copied, so later writes to it change this vector and
        /// writes through the indexer or Scale change it in turn.
        /// </summary>
        public GenericVector(params double[] array)
        {
            _data = array;
        }

        /// <summary>
        /// Makes an independent copy; changes to either vector do not affect the other.
        /// </summary>
        public GenericVector(GenericVector vector)
        {
            _data = new double[vector._data.Length];
            vector._data.CopyTo(_data, 0);
        }

        /// <summary>
        /// With reuse true the array is shared as in the params constructor; otherwise it is
        /// copied.
        /// </summary>
        public GenericVector(double[] array, bool reuse)
        {
            if (reuse == true)
                _data = array;
            else
            {
                _data = new double[array.Length];
                array.CopyTo(_data, 0);
            }
        }

        public GenericVector(Vector vector)
            : this(new[] { vector.X, vector.Y, vector.Z })
        {
        }

        public GenericVector(Vector4D vector)
            : this(new[] { vector.X, vector.Y, vector.Z, vector.W })
        {
        }

        /// <summary>
        ///     Calculates the accumulative sum of all coordinates of the vector
        /// </summary>
        public double Sum
        {
            // Like the other aggregates below, this reads live values, so it changes after Scale,
            // Reverse or indexer writes.
            get { return _data.Sum(); }
        }

        /// <summary>
        ///     Calculates the maximum value of all coordinates of the vector
        /// </summary>
        public double Max
        {
            // Max and Min throw InvalidOperationException on a zero-length vector, while Sum
            // returns 0.
            get { return _data.Max(); }
        }

        /// <summary>
        ///     Calculates the magnitude of the greatest component of the vector
        /// </summary>
        public double AbsMax
        {
            // Returns the largest absolute value, not the signed component, e.g. [1, -5, 3] gives
            // 5.
            get { return _data.Select(BfMath.Abs).Max(); }
        }

        /// <summary>
        ///     Calculates the minimum value of all coordinates of the vector
        /// </summary>
        public double Min
        {
            get { return _data.Min(); }
        }

        /// <summary>
        ///     Calculates length of vector
        /// </summary>
        public double Length
        {
            // Example: [3, 4] gives LengthSquare 25 and Length 5.
            get { return System.Math.Sqrt(LengthSquare); }
        }

        /// <summary>
        ///     Calculates squared length of vector
        /// </summary>
        public double LengthSquare
        {
            get { return _data.Sum(t => t * t); }
        }

        /// <summary>
        ///     Returns true if the vector contains Double.NaN as one of the values. False otherwise.
        /// </summary>
        public bool HasNaN
        {
            // One NaN coordinate is enough to make this true.
            get { return _data.Any(double.IsNaN); }
        }

        public int Count
        {
            get { return _data.Length; }
        }

        public double[] GetDataArray()
        {
            // Returns a copy, so changing the result leaves the vector untouched.
            return (double[])_data.Clone();
        }

        /// <summary>
        ///     Scales the vector by a scalar value
        /// </summary>
        /// <param name="a">Scaling factor</param>
        public GenericVector Scale(double a)
        {
            // Scales in place and returns this so calls can be chained; use the * operator for a
            // new vector.
            for (int i = 0; i < Count; i++)
                _data[i] *= a;
            return this;
        }

        /// <summary>
        /// Declared with new rather than override, so object.ToString on a reference typed as
        /// object skips it. An empty vector throws because index -1 is read.
        /// </summary>
        public new string ToString()
        {
            string output = String.Empty;
            output += "[";
            for (int i = 0; i < (Count - 1); i++)
                output += this[i].ToString() + ", ";
            output += this[Count - 1].ToString() + "]";

            return output;
        }

        /// <summary>
        ///     Copies the values of this vector into another vector
        /// </summary>
        public void CopyTo(GenericVector other)
        {
            // Throws if the other vector is shorter; if it is longer its trailing coordinates stay
            // as they were.
            _data.CopyTo(other._data, 0);
        }

        /// <summary>
        ///     Negates every coordinate of the vector in place
        /// </summary>
        public GenericVector Reverse()
        {
            // Changes this vector in place, unlike unary minus, which returns a new one.
            for (int i = 0; i < _data.Length; i++)
                _data[i] *= -1d;
            return this;
        }

        /// <summary>
        ///     Clears data
        /// </summary>
        public void Clear()
        {
            for (int i = 0; i < _data.Length; i++)
                _data[i] = 0;
        }

        public void Clear(int idx, int count)
        {
            // Clears count coordinates starting at idx; the range must lie inside the vector.
            for (int i = idx; i < idx + count; i++)
                _data[i] = 0;
        }

        /// <summary>
        ///     Returns the copy of the current vector
        /// </summary>
        public GenericVector Clone()
        {
            return new GenericVector(_data, false);
        }

        public GenericVector SetSubVector(int index, int count, GenericVector vec)
        {
            for (int i = 0; i < count; i++)
            {
                // Copies the first count coordinates of vec into this vector starting at index.
                _data[index + i] = vec._data[i];
            }
            return this;
        }

        public GenericVector SetSubVector(int index, Vector vec)
        {
            // Always writes three coordinates, so index + 3 must not exceed Count.
            const int count = 3;
            for (int i = 0; i < count; i++)
            {
                _data[index + i] = vec[i];
            }
            return this;
        }

        public GenericVector GetSubVector(int index, int count)
        {
            var output = new GenericVector(count);
            for (int i = 0; i < count; i++)
            {
                output[i] = _data[index + i];
            }
            return output;
        }

        /// <summary>
        ///     Returns the array representing all values of the vector
        /// </summary>
        /// <returns>double[] array</returns>
        public double[] ToArray()
        {
            return _data.ToArray();
        }

        /// <summary>
        ///     Performs linear interpolation between start and end vector
        /// </summary>
        /// <param name="start">Start  vector</param>
        /// <param name="end">End vector</param>
        /// <param name="amount">Between 0 and 1</param>
        public static GenericVector Lerp(GenericVector start, GenericVector end, double amount)
        {
            // amount is not clamped: 0 gives start, 1 gives end, and values outside that range
            // extrapolate. Example: start 0, end 10, amount 0.25 gives 2.5.
            return start + amount * (end - start);
        }

        public GenericVector PointWiseMultiply(GenericVector a)
        {
            // The result length follows the argument a, so this vector must be at least as long as
            // a.
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] = a[i] * this[i];
            return output;
        }

        public static GenericVector operator -(GenericVector a, GenericVector b)
        {
            // The result takes the length of a; b must be at least that long, and any extra
            // coordinates of b are ignored. The same holds for +, and for * used as a dot product.
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] - b[i]);
            return output;
        }
        
        /// <summary>
        /// Subtracts the scalar from every coordinate, e.g. [5, 7] - 2 gives [3, 5].
        /// </summary>
        public static GenericVector operator -(GenericVector a, double b)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] - b);
            return output;
        }

        /// <summary>
        /// Subtracts each coordinate from the scalar, e.g. 10 - [1, 4] gives [9, 6].
        /// </summary>
        public static GenericVector operator -(double b, GenericVector a)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (b - a[i]);
            return output;
        }

        public static GenericVector operator -(GenericVector a)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] = -a[i];
            return output;
        }

        public static GenericVector operator +(GenericVector a, GenericVector b)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] + b[i]);
            return output;
        }

        public static GenericVector operator +(GenericVector a, double b)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] + b);
            return output;
        }

        public static GenericVector operator +(double b, GenericVector a)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] + b);
            return output;
        }

        /// <summary>
        ///     Returns the dot product of two vectors (weighted sum of each coordinate)
        /// </summary>
        /// <param name="a">Vector1</param>
        /// <param name="b">Vector2</param>
        /// <returns>Dot product</returns>
        public static double operator *(GenericVector a, GenericVector b)
        {
            // Example: [1, 2, 3] * [4, 5, 6] gives 4 + 10 + 18 = 32.
            double output = 0;
            for (int i = 0; i < a.Count; i++) output += a[i] * b[i];
            return output;
        }

        /// <summary>
        ///     Returns the vector scaled by an a factor
        /// </summary>
        /// <param name="a">Vector</param>
        /// <param name="b">Scalar</param>
        /// <returns>Vector</returns>
        public static GenericVector operator *(GenericVector a, double b)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] * b);
            return output;
        }

        /// <summary>
        ///     Returns the vector scaled by an a factor
        /// </summary>
        /// <param name="a">Vector</param>
        /// <param name="b">Scalar</param>
        /// <returns>Vector</returns>
       
        public static GenericVector operator *(double b, GenericVector a)
        {
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] * b);
            return output;
        }

        /// <summary>
        ///     Returns the vector scaled by a factor
        /// </summary>
        /// <param name="a">Vector</param>
        /// <param name="b">Scaling Factor</param>
        /// <returns>Vector</returns>
        public static GenericVector operator /(GenericVector a, double b)
        {
            // Dividing by zero gives infinity or NaN coordinates rather than throwing.
            var output = new GenericVector(a.Count);
            for (int i = 0; i < a.Count; i++) output[i] += (a[i] / b);
            return output;
        }

        public double this[int index]
        {
            get { return _data[index]; }
            set { _data[index] = value; }
        }
    }
}
