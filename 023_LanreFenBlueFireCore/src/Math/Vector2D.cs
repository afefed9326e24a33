using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{

    /// <summary>
    /// Components are stored as float and serialized only to JSON; there is no protobuf contract.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public sealed class Vector2D
    {
        /// <summary>x component of the vector</summary>
        [JsonPropertyAttribute]
        private float _x;

        /// <summary>y component of the vector</summary>
        [JsonPropertyAttribute]
        private float _y;


        #region Construction
        /// <summary>Empty vector</summary>
        public Vector2D() { }


        /// <summary>Constructs a vector from two double coordinates</summary>
        /// <param name="x">X coordinate</param>
        /// <param name="y">Y coordinate</param>
        public Vector2D(double x, double y)
        {
            // Narrowing from double to float loses precision beyond about 7 significant digits.
            _x = (float)x;
            _y = (float)y;
        }


        /// <summary>Constructs a vector from two float coordinates</summary>
        /// <param name="x">X coordinate</param>
        /// <param name="y">Y coordinate</param>
        public Vector2D(float x, float y)
        {
            _x = x;
            _y = y;
        }

        /// <summary>Constructs a vector by copying a given one</summary>
        /// <param name="vector">The vector to copy</param>
        public Vector2D(Vector2D vector)
        {
            _x = vector._x;
            _y = vector._y;
        }
        #endregion

        #region Static properties
        /// <summary>Returns a 2D vector of length 0</summary>
        public static Vector2D Zero => new Vector2D(0f, 0f);

        /// <summary>Returns a vector of length 1 pointing equally towards all axes</summary>
        public static Vector2D One => new Vector2D(1f, 1f);

        /// <summary>Returns a unit vector in direction of the x axis</summary>
        public static Vector2D UnitX => new Vector2D(1f, 0f);

        /// <summary>Returns a unit vector in direction of the y axis</summary>
        public static Vector2D UnitY => new Vector2D(0f, 1f);
        #endregion

        #region Public properties
        /// <summary>x component of the vector</summary>
        public float X
        {
            get { return _x; }
            set { _x = value; }
        }

        /// <summary>y component of the vector</summary>
        public float Y
        {
            get { return _y; }
            set { _y = value; }
        }

        /// <summary>Sum of the elements of the vector</summary>
        public float Sum => _x + _y;

        /// <summary>Biggest element of the vector</summary>
        public float Max => System.Math.Max(_x, _y);

        /// <summary>Smallest element of the vector</summary>
        public float Min => System.Math.Min(_x, _y);

        /// <summary>Length of the vector when considered to represent an actual spatial quantity</summary>
        public float Length => (float)System.Math.Sqrt(LengthSquare);


        /// <summary>
        /// Length of the vector when considered to represent an actual spatial 
        /// quantity, but squared to denote an area</summary>
        public float LengthSquare => _x * _x + _y * _y;


        /// <summary> checks if any value is Not-A-Number</summary>
        public bool HasNaN => double.IsNaN(_x) || double.IsNaN(_y);

        public int Count => 2;
        #endregion

        #region Public methods
        /// <summary>
        /// Scalar 2D cross product, the z part of the 3D cross product. It is positive when vec
        /// lies counter-clockwise from this vector, for example UnitX with UnitY gives 1.
        /// </summary>
        public double CrossP(Vector2D vec)
        {
            return X * vec.Y - vec.X * Y;
        }

        public bool IsAlignedWith(Vector2D vec)
        {
            // Both vectors are divided by their own length, so a zero-length vector gives NaN
            // components here.
            var thisNormal = this / Length;
            var vecNormal = vec / vec.Length;
            // For unit vectors, atan2(|a-b|, |a+b|) is half the angle between them. Same direction
            // gives 0 and opposite direction gives pi/2.
            var angleBetweenPlus = System.Math.Atan2((thisNormal - vecNormal).Length, (thisNormal + vecNormal).Length);
            // Aligned therefore means parallel or antiparallel, within BfMath tolerance.
            return BfMath.IsZero(angleBetweenPlus) || BfMath.Equals(angleBetweenPlus, BfMath.Rad90);
        }

        /// <summary>Scales the vector by a factor</summary>
        /// <param name="a">Scale factor</param>
        /// <returns>Vector scaled using a</returns>
        public Vector2D Scale(float a)
        {
            // Changes this instance in place and returns it.
            _x *= a;
            _y *= a;

            return this;
        }


        /// <summary>String representation of the vector</summary>
        public override string ToString()
        {
            return $"[{_x}, {_y}]";
        }


        /// <summary>Reverses the direction of the vector</summary>
        /// <returns>The same vector in opposite direction</returns>
        public Vector2D Reverse()
        {
            // Changes this instance in place and returns it.
            _x = -_x;
            _y = -_y;

            return this;
        }


        /// <summary>Sets all components of the vector to zero</summary>
        public void Clear()
        {
            _x = 0;
            _y = 0;
        }

        public Vector2D Clone()
        {
            return new Vector2D(this);
        }

        /// <summary>Calculates linear interpolation of the vectors</summary>
        /// <param name="start">Start vector</param>
        /// <param name="end">End vector</param>
        /// <param name="amount">Amount</param>
        /// <returns>Linear interpolation of the vectors</returns>
        public static Vector2D Lerp(Vector2D start, Vector2D end, float amount)
        {
            return start + amount * (end - start);
        }

        /// <summary>Pointwise multiplies vector by the vector</summary>
        /// <param name="b">Vector to multiply by</param>
        /// <returns>Vector</returns>
        public Vector2D PointwiseMultiply(Vector2D b)
        {
            return new Vector2D(X * b.X, Y * b.Y);
        }

        /// <summary>Returns true if object is equal to the vector.
        /// Will take the BfMath.Equal precision into account.</summary>
        public bool Equals(Vector2D a)
        {
            // A null argument gives false. Otherwise each component is compared within
            // BfMath.Equals tolerance.
            return a is not null
                   && (BfMath.Equals(_x, a.X)
                   && BfMath.Equals(_y, a.Y));
        }


        /// <summary>Returns true if object is equal to the vector.
        /// Will take the BfMath.Equal precision into account.</summary>
        public override bool Equals(object a)
        {
            // An argument of any other type becomes null through the as-cast, so the result is
            // false.
            return Equals(a as Vector2D);
        }


        public override int GetHashCode()
        {
            return _x.GetHashCode() ^ _y.GetHashCode();
        }

        #endregion
        #region operators
        public static Vector2D operator -(Vector2D a, Vector2D b)
        {
            return new Vector2D(a.X - b.X, a.Y - b.Y);
        }


        /// <summary>
        /// Subtracts the scalar from each component.
        /// </summary>
        public static Vector2D operator -(Vector2D a, float b)
        {
            return new Vector2D(a.X - b, a.Y - b);
        }


        /// <summary>
        /// Subtracts each component from the scalar.
        /// </summary>
        public static Vector2D operator -(float b, Vector2D a)
        {
            return new Vector2D(b - a.X, b - a.Y);
        }


        public static Vector2D operator -(Vector2D a)
        {
            return new Vector2D(-a.X, -a.Y);
        }


        public static Vector2D operator +(Vector2D a, Vector2D b)
        {
            return new Vector2D(a.X + b.X, a.Y + b.Y);
        }


        /// <summary>
        /// Adds the scalar to each component.
        /// </summary>
        public static Vector2D operator +(Vector2D a, float b)
        {
            return new Vector2D(a.X + b, a.Y + b);
        }


        public static Vector2D operator +(float b, Vector2D a)
        {
            return new Vector2D(a.X + b, a.Y + b);
        }


        /// <summary>
        /// Dot product, returned as double.
        /// </summary>
        public static double operator *(Vector2D a, Vector2D b)
        {
            return a._x * b._x + a._y * b._y;
        }


        public static Vector2D operator *(float a, Vector2D b)
        {
            return new Vector2D(b.X * a, b.Y * a);
        }


        public static Vector2D operator *(Vector2D a, float b)
        {
            return new Vector2D(a.X * b, a.Y * b);
        }


        public static Vector2D operator /(Vector2D a, float b)
        {
            return new Vector2D(a.X / b, a.Y / b);
        }


        public float this[int index]
        {
            get
            {
                // Only 0 and 1 are valid. Any other index throws ArgumentException.
                if (index == 0)
                    return _x;
                if (index == 1)
                    return _y;

                throw (new ArgumentException("Index out of range"));
            }
            set
            {
                if (index == 0)
                {
                    _x = value;
                    return;
                }
                if (index == 1)
                {
                    _y = value;
                    return;
                }

                throw (new ArgumentException("Index out of range"));
            }
        }
        #endregion
    }
}
