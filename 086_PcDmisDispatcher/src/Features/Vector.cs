/*
 * Holds a mutable IJK direction and provides its length, in-place normalization, cross product and
 * tolerance-based comparison. The parameterless constructor gives (0,0,1) rather than a zero
 * vector.
 */
using System;


namespace PcDmisDispatcher.Features
{
    public class Vector : Interfaces.IVector, ICloneable, IComparable
    {
        #region Data


        const double epsilon = 0.01;
        private double i;
        private double j;
        private double k;
        #endregion


        #region Properties
        public double I
        {
            get { return i; }
            set { i = value; }
        }

        public double J
        {
            get { return j; }
            set { j = value; }
        }

        public double K
        {
            get { return k; }
            set { k = value; }
        }

        public double Length
        {
            // Returns the Euclidean length, so (3,4,0) gives 5.
            get { return (Math.Sqrt(((I * I) + (J * J)) + (K * K))); }
        }
        #endregion

        #region Constructors
        public Vector()
        {
            I = 0;
            J = 0;
            K = 1;
        }

        public Vector(double i, double j, double k)
        {
            I = i;
            J = j;
            K = k;
        }

        public Vector(Vector vec)
        {
            this.I = vec.I;
            this.J = vec.J;
            this.K = vec.K;
        }
        #endregion

        #region Methods
        /// <summary>
        /// Scales the vector in place to unit length, so (3,4,0) becomes (0.6,0.8,0). For a zero
        /// vector, 0 is divided by 0 and every component becomes NaN.
        /// </summary>
        public void Normalize()
        {
            double len = this.Length;

            this.I = this.I / len;
            this.J = this.J / len;
            this.K = this.K / len;
        }

        /// <summary>
        /// Returns the right-handed cross product this × vector as a new Vector, so (1,0,0) ×
        /// (0,1,0) gives (0,0,1).
        /// </summary>
        public Vector cross(Vector vector)
        {
            return new Vector((this.J * vector.K) - (this.K * vector.J),
                              (this.K * vector.I) - (this.I * vector.K),
                              (this.I * vector.J) - (this.J * vector.I));
        }
        #endregion

        #region Overridden Methods
        public Object Clone()
        {
            Vector v = new Vector(i, j, k);
            return v;
        }

        /// <summary>
        /// Uses the same rule as Point.CompareTo: returns 0 when each component differs by at most
        /// 0.01, otherwise -1. A non-Vector argument throws NotSupportedException.
        /// </summary>
        public int CompareTo(Object obj)
        {
            if (obj is Vector)
            {
                Vector v = obj as Vector;
                if ((Math.Abs(v.I - i) > epsilon) ||
                    (Math.Abs(v.J - j) > epsilon) ||
                    (Math.Abs(v.K - k) > epsilon))
                    return -1;

                return 0;
            }
            throw new NotSupportedException();
        }
        #endregion
    }
}
