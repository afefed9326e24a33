/*
 * Holds a position (X, Y, Z) and a direction (I, J, K) as six doubles, and converts to and from
 * the toolkit's Point3 type. Each value can be reached by property or by index 0–5. The direction
 * can be normalized in place or returned normalized as a copy.
 */
using System;
using CytaVik.Toolkit.MathTools;

namespace RoughnessClassLibrary.Models
{
    /// <summary>
    /// A class that holds a set of {X0, Y0, Z0, I, J, K}
    /// </summary>
    public class VectorPoint : ICloneable
    {
        #region Backed Fields
        private double x;
        private double y;
        private double z;
        private double i;
        private double j;
        private double k;
        #endregion

        #region Property
        public double X { get { return x; } set { x = value; } }
        public double Y { get { return y; } set { y = value; } }
        public double Z { get { return z; } set { z = value; } }
        public double I { get { return i; } set { i = value; } }
        public double J { get { return j; } set { j = value; } }
        public double K { get { return k; } set { k = value; } }

        /// <summary>
        /// Indices 0–2 map to the position and 3–5 to the direction. Any other index, negative or
        /// above 5, reads or writes X instead of throwing.
        /// </summary>
        public double this[int index]
        {
            get
            {
                switch (index)
                {
                    case 0: return X;
                    case 1: return Y;
                    case 2: return Z;
                    case 3: return I;
                    case 4: return J;
                    case 5: return K;
                    default: return X;
                }
            }
            set
            {
                switch (index)
                {
                    case 0: X = value; break;
                    case 1: Y = value; break;
                    case 2: Z = value; break;
                    case 3: I = value; break;
                    case 4: J = value; break;
                    case 5: K = value; break;
                    default: X = value; break;
                }
            }
        }
        #endregion

        #region Constructor
        /// <summary>
        /// The default is the origin with direction (0, 0, 1), the +Z unit vector.
        /// </summary>
        public VectorPoint()
        {
            X = 0.0;
            Y = 0.0;
            Z = 0.0;

            I = 0.0;
            J = 0.0;
            K = 1.0;
        }

        /// <summary>
        /// Takes the position from point and the direction from vector's I, J, K components.
        /// </summary>
        public VectorPoint(Point3 point, Point3 vector)
        {
            X = point.X;
            Y = point.Y;
            Z = point.K;

            I = vector.I;
            J = vector.J;
            K = vector.K;
        }
        #endregion

        #region Method
        public Point3 getPoint()
        {
            return new Point3(X, Y, Z);
        }

        public Point3 getVector()
        {
            return new Point3(I, J, K);
        }

        /// <summary>
        /// Normalizes a new Point3 built from I, J, K, so this object's stored direction is left as
        /// it was.
        /// </summary>
        public Point3 getNormalizedVector()
        {
            Point3 normalizedVector = new Point3(I, J, K);
            normalizedVector.Normalize(true);
            return normalizedVector;
        }

        /// <summary>
        /// Overwrites I, J, K with the normalized direction and leaves X, Y, Z unchanged.
        /// </summary>
        public void normalizeVector()
        {
            Point3 normalizedVector = getNormalizedVector();
            I = normalizedVector.I;
            J = normalizedVector.J;
            K = normalizedVector.K;
        }

        /// <summary>
        /// Copies only the position; this object's direction is kept.
        /// </summary>
        public void copyPoint(VectorPoint point)
        {
            X = point.X;
            Y = point.Y;
            Z = point.Z;
        }

        public void copyPoint(Point3 point)
        {
            X = point.X;
            Y = point.Y;
            Z = point.Z;
        }

        /// <summary>
        /// Copies only the direction; this object's position is kept.
        /// </summary>
        public void copyVector(VectorPoint point)
        {
            I = point.I;
            J = point.J;
            K = point.K;
        }

        public void copyVector(Point3 vector)
        {
            I = vector.I;
            J = vector.J;
            K = vector.K;
        }
        #endregion

        #region Interface Method
        /// <summary>
        /// Builds a new VectorPoint through the two-Point3 constructor. The copy holds plain
        /// doubles, so later changes to either object don't affect the other.
        /// </summary>
        public object Clone()
        {
            return new VectorPoint(new Point3(X, Y, Z), new Point3(I, J, K));
        }
        #endregion
    }
}
