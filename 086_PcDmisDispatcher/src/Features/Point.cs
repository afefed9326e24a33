/*
 * Stores a mutable 3-D coordinate and compares two points by tolerance rather than by exact
 * equality. Copies made through Clone or the copy constructor are independent instances.
 */
using System;

namespace PcDmisDispatcher.Features
{
    public class Point : Interfaces.IPoint, ICloneable, IComparable
    {
        #region fields
        const double epsilon = 0.01;
        private double x;
        private double y;
        private double z;
        #endregion

        #region properties
        public double X
        {
            get { return x; }
            set { x = value; }
        }

        public double Y
        {
            get { return y; }
            set { y = value; }
        }

        public double Z
        {
            get { return z; }
            set { z = value; }
        }
        #endregion

        #region Constructors
        public Point()
        {
            X = 0;
            Y = 0;
            Z = 0;
        }

        public Point(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        public Point(Point pt)
        {
            this.X = pt.X;
            this.Y = pt.Y;
            this.Z = pt.Z;
        }
        #endregion


        public Object Clone()
        {
            Point pt = new Point(x, y, z);
            return pt;
        }

        /// <summary>
        /// Returns 0 when every axis differs by at most 0.01, otherwise -1, never 1. For example,
        /// (1,2,3) against (1.005,2,3) gives 0, and against (1.02,2,3) gives -1. Any non-Point
        /// argument, null included, throws NotSupportedException.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj is Point)
            {
                Point p = obj as Point;
                if ((Math.Abs(p.X - x) > epsilon) ||
                    (Math.Abs(p.Y - y) > epsilon) ||
                    (Math.Abs(p.Z - z) > epsilon))
                    return -1;

                return 0;
            }
            throw new NotSupportedException();
        }
    }
}
