using Newtonsoft.Json;
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class Point : IPoint, ICloneable, IComparable
    {
        private double x = 0.0;

        private double y = 0.0;

        private double z = 0.0;

        /// <summary>
        /// The X position
        /// </summary>
        public double X
        {
            get => this.x;
            set => this.x = value;
        }

        /// <summary>
        /// The Y position
        /// </summary>
        public double Y
        {
            get => this.y;
            set => this.y = value;
        }

        /// <summary>
        /// The Z position
        /// </summary>
        public double Z
        {
            get => this.z;
            set => this.z = value;
        }

        /// <summary>Default constructor</summary>
        public Point()
        {
            this.X = 0.0;
            this.Y = 0.0;
            this.Z = 0.0;
        }

        /// <summary>Constructor with x, y, and z values</summary>
        /// <param name="x">X value</param>
        /// <param name="y">Y value</param>
        /// <param name="z">Z value</param>
        public Point(double x, double y, double z)
        {
            this.X = x;
            this.Y = y;
            this.Z = z;
        }

        /// <summary>Copy constructor</summary>
        /// <param name="pt">Point to copy data from</param>
        public Point(Point pt)
        {
            this.X = pt.X;
            this.Y = pt.Y;
            this.Z = pt.Z;
        }

        /// <summary>
        /// Implements the ICloneable interface
        ///
        /// Sample usage:
        ///
        ///	oPoint = (Point)oPoint1.Clone();
        ///
        /// </summary>
        public object Clone() => (object)new Point(this.x, this.y, this.z);

        /// <summary>
        /// Tests equality with a tolerance of 1E-05 on each axis: 0 when all three axes are within
        /// it, otherwise -1. For example, (1, 2, 3) and (1.000005, 2, 3) give 0, while a difference
        /// of 0.0001 gives -1. The result never orders points, and the test is not transitive.
        /// </summary>
        public int CompareTo(object obj)
        {
            // Comparing with a non-Point, including null, throws instead of returning -1, unlike
            // the measured feature classes.
            if (!(obj is Point))
                throw new NotSupportedException();
            Point pt = obj as Point;
            return Math.Abs(pt.X - this.x) > 1E-05 || Math.Abs(pt.Y - this.y) > 1E-05 || Math.Abs(pt.Z - this.z) > 1E-05 ? -1 : 0;
        }
    }
}
