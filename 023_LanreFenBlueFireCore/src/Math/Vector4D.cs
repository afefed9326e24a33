using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// Four double components serialized to JSON only. There is no parameterless constructor here.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class Vector4D
    {
        /// <summary>x component of the vector</summary>
        [JsonPropertyAttribute]
        private double _x;

        /// <summary>y component of the vector</summary>
        [JsonPropertyAttribute]
        private double _y;

        /// <summary>z component of the vector</summary>
        [JsonPropertyAttribute]
        private double _z;

        /// <summary>w component of the vector</summary>
        [JsonPropertyAttribute]
        private double _w;

        #region Construction
                
        /// <summary>Constructs a vector from Four double coordinates</summary>
        /// <param name="value">value for each element</param>
        public Vector4D(double value)
        {
            // Every component gets the same value, so Vector4D(0) is the zero vector.
            _x = value;
            _y = value;
            _z = value;
            _w = value;
        }

        /// <summary>Constructs a vector from Four double coordinates</summary>
        /// <param name="x">X coordinate</param>
        /// <param name="y">Y coordinate</param>
        /// <param name="z">Z coordinate</param>
        /// <param name="w">W coordinate</param>
        public Vector4D(double x, double y, double z, double w)
        {
            _x = x;
            _y = y;
            _z = z;
            _w = w;
        }


        /// <summary>Constructs a vector by copying a given one</summary>
        /// <param name="value">The vector to copy</param>
        public Vector4D(Vector4D value)
        {
            _x = value._x;
            _y = value._y;
            _z = value._z;
            _w = value._w;
        }
        #endregion

        #region Static properties

        /// <summary>Returns a vector of length 0</summary>
        public static Vector4D Zero => new Vector4D(0, 0, 0, 0);

        /// <summary>Returns a vector of length 1 pointing equally towards all axes</summary>
        public static Vector4D One => new Vector4D(1, 1, 1, 1);

        /// <summary>Returns a unit vector in direction of the x axis</summary>
        public static Vector4D UnitX => new Vector4D(1, 0, 0, 0);

        /// <summary>Returns a unit vector in direction of the y axis</summary>
        public static Vector4D UnitY => new Vector4D(0, 1, 0, 0);

        /// <summary>Returns a unit vector in direction of the z axis</summary>
        public static Vector4D UnitZ => new Vector4D(0, 0, 1, 0);

        /// <summary>Returns a unit vector in direction of the w axis</summary>
        public static Vector4D UnitW => new Vector4D(0, 0, 0, 1);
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

        /// <summary>w component of the vector</summary>
        public double W
        {
            get => _w;
            set => _w = value;
        }

        /// <summary>Sum of the elements of the vector</summary>
        public double Sum => _x + _y + _z + _w;

        /// <summary>Biggest element of the vector</summary>
        public double Max => BfMath.Max(_x, _y, _z, _w);

        /// <summary>Index of the biggest element of the vector</summary>
        public int MaxIndex
        {
            get
            {
                // Ties go to the lowest index. For example, (1, 4, 4, 2) gives 1.
                if (_x >= _y && _x >= _z && _x >= _w)
                    return 0;
                if (_y >= _z && _y >= _w)
                    return 1;
                if (_z >= _w)
                    return 2;
                return 3;
            }
        }

        /// <summary>Smallest element of the vector</summary>
        public double Min => BfMath.Min(_x, _y, _z, _w);

        /// <summary>Index of the smallest element of the vector</summary>
        public int MinIndex
        {
            get
            {
                // Ties go to the lowest index, the same as MaxIndex.
                if (_x <= _y && _x <= _z && _x <= _w)
                    return 0;
                if (_y <= _z && _y <= _w)
                    return 1;
                if (_z <= _w)
                    return 2;
                return 3;
            }
        }

        /// <summary>Length of the vector when considered to represent an actual spatial quantity</summary>
        public double Length => BfMath.Sqrt(LengthSquare);

        /// <summary>Length of the vector when considered to represent an actual spatial quantity, but squared to denote an area</summary>
        public double LengthSquare => _x * _x + _y * _y + _z * _z + _w * _w;

        /// <summary> checks if any value is Not-A-Number</summary>
        public bool HasNaN => double.IsNaN(_x) || double.IsNaN(_y) || double.IsNaN(_z) || double.IsNaN(_w);

        public int Count => 4;
        #endregion

        #region Public methods
                
        /// <summary>Computes the outer product of this vector and the specified vector
        /// </summary>
        /// <param name="vector">The vector.</param>
        /// <returns>The resulting matrix.</returns>
        public Matrix OuterProduct(Vector4D vector)
        {
            // Square 4x4 matrix, since Count is always 4.
            Matrix result = new Matrix(Count);

            for (int i = 0; i < Count; i++)
                for (int j = 0; j < Count; j++)
                {
                    // Entry (i, j) is this[i] * vector[j]. For example, (1, 2, 0, 0) with (3, 0,
                    // 0, 1) gives result[1, 0] = 6 and result[0, 3] = 1.
                    result[i, j] = this[i] * vector[j];
                }
            return result;
        }

        /// <summary>Returns a new vector with element wise absolute values from this vector</summary>
        public Vector4D ToAbs()
        {
            return new Vector4D(BfMath.Abs(_x), BfMath.Abs(_y), BfMath.Abs(_z), BfMath.Abs(_w));
        }


        public bool IsParallelTo(Vector4D b)
        {
            // Sums squared 2x2 terms over the cyclic pairs (y, z), (z, w), (w, x) and (x, y),
            // plus the pairs (x, z) and (y, w), using default BfMath tolerance.
            var x = Y * b.Z - b.Y * Z;
            var y = Z * b.W - b.Z * W;
            var z = W * b.X - b.W * X;
            var w = X * b.Y - b.X * Y;
            var u = X * b.Z - b.X * Z;
            var v = Y * b.W - b.Y * W;
            return BfMath.IsZero(x * x + y * y + z * z + w * w + u * u + v * v);
        }

        public bool IsPerpendicularTo(Vector4D b)
        {
            return BfMath.IsZero(this * b);
        }

        public Vector4D CrossP(Vector4D b)
        {
            // Uses the same cyclic pairs as IsParallelTo. Each result component is one 2x2
            // determinant.
            return new Vector4D(_y * b._z - b._y * _z, _z * b._w - b._z * _w, _w * b._x - b._w * _x, _x * b._y - b._x * _y);
        }

        /// <summary>Scales the vector by a factor</summary>
        /// <param name="a">Scale factor</param>
        /// <returns>Vector scaled using a</returns>
        public Vector4D Scale(double a)
        {
            // Changes this instance in place and returns it.
            _x *= a;
            _y *= a;
            _z *= a;
            _w *= a;

            return this;
        }


        /// <summary>String representation of the vector</summary>
        public override string ToString()
        {
            return $"[{_x}, {_y}, {_z}, {_w}]";
        }


        /// <summary>Reverses the direction of the vector</summary>
        /// <returns>The same vector in opposite direction</returns>
        public Vector4D Reverse()
        {
            // Changes this instance in place and returns it.
            _x = -_x;
            _y = -_y;
            _z = -_z;
            _w = -_w;
            return this;
        }


        /// <summary>Sets all components of the vector to zero</summary>
        public void Clear()
        {
            _x = 0;
            _y = 0;
            _z = 0;
            _w = 0;
        }

        /// <summary>Duplicate the vector</summary>
        /// <returns>Cloned vector</returns>
        public Vector4D Clone()
        {
            return new Vector4D(this);
        }

        /// <summary>Comparison to another vector object</summary>
        public override bool Equals(object obj)
        {
            // Components are compared within BfMath.Equals tolerance.
            Vector4D b = obj as Vector4D;

            if (b != null)
                return (BfMath.Equals(_x, b._x) && BfMath.Equals(_y, b._y) && BfMath.Equals(_z, b._z) && BfMath.Equals(_w, b._w));

            // obj is typed object here, so this comparison is by reference.
            return (this == obj);
        }

        /// <summary>Calculates linear interpolation of the vectors</summary>
        /// <param name="start">Start vector</param>
        /// <param name="end">End vector</param>
        /// <param name="amount">Amount</param>
        /// <returns>Linear interpolation of the vectors</returns>
        public static Vector4D Lerp(Vector4D start, Vector4D end, double amount)
        {
            return start + amount * (end - start);
        }
        #endregion

        #region operators
        public static Vector4D operator -(Vector4D a, Vector4D b)
        {
            return new Vector4D(a._x - b._x, a._y - b._y, a._z - b._z, a._w - b._w);
        }


        /// <summary>
        /// Subtracts the scalar from every component.
        /// </summary>
        public static Vector4D operator -(Vector4D a, double b)
        {
            return new Vector4D(a._x - b, a._y - b, a._z - b, a._w - b);
        }


        public static Vector4D operator -(Vector4D a)
        {
            return new Vector4D(-a._x, -a._y, -a._z, -a._w);
        }


        public static Vector4D operator +(Vector4D a, Vector4D b)
        {
            return new Vector4D(a._x + b._x, a._y + b._y, a._z + b._z, a._w + b._w);
        }


        /// <summary>
        /// Adds the scalar to every component.
        /// </summary>
        public static Vector4D operator +(Vector4D a, double b)
        {
            return new Vector4D(a._x + b, a._y + b, a._z + b, a._w + b);
        }


        public static double operator *(Vector4D a, Vector4D b)
        {
            return a._x * b._x + a._y * b._y + a._z * b._z + a._w * b._w;
        }

        public static Vector4D operator *(Vector4D a, double d)
        {
            return new Vector4D(a._x * d, a._y * d, a._z * d, a._w * d);
        }

        public static Vector4D operator *(double d, Vector4D a)
        {
            return new Vector4D(a._x * d, a._y * d, a._z * d, a._w * d);
        }


        public static Vector4D operator /(Vector4D a, double d)
        {
            return new Vector4D(a._x / d, a._y / d, a._z / d, a._w / d);
        }


        public static bool operator ==(Vector4D leftParam, Vector4D rightParam)
        {
            // Null-safe: two nulls are equal, and a single null is not equal to anything.
            return (leftParam is not null) ? (leftParam.Equals(rightParam)) : (rightParam is null);
        }


        public static bool operator !=(Vector4D leftParam, Vector4D rightParam)
        {
            return !(leftParam == rightParam);
        }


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
                    case 3:
                        return _w;
                    default:
                        // Throws IndexOutOfRangeException, unlike Vector, which throws
                        // ArgumentException.
                        throw new IndexOutOfRangeException("Invalid Vector4D index!");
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
                    case 3:
                        _w = value;
                        break;
                    default:
                        throw new IndexOutOfRangeException("Invalid Vector4D index!");
                }
            }
        }
        #endregion
    }
}
