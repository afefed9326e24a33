/*
 * A mutable 3D point with copy constructors, cloning, and a tolerance-based equality check through
 * IComparable.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class Point : IPoint, ICloneable, IComparable
    {
        private double x;
        private double y;
        private double z;

        public double X { get => x; set => x = value; }
        public double Y { get => y; set => y = value; }
        public double Z { get => z; set => z = value; }

        public Point() {
            this.X = 0;
            this.Y = 0;
            this.Z = 0;
        }

        public Point(double x, double y, double z) {
            this.X = x; this.Y = y; this.Z = z;
        }

        public Point(Point pt) {
            this.X = pt.X; this.Y = pt.Y; this.Z = pt.Z;
        }

        public object Clone() {
            return new Point(x, y, z);
        }

        /// <summary>
        /// Works as an equality test only: it returns 0 when every axis differs by at most 0.00001,
        /// else -1, and never 1. Example: (1,2,3) against (1.000005,2,3) gives 0, but against
        /// (1.00002,2,3) it gives -1. Any non-Point argument, null included, throws
        /// NotSupportedException.
        /// </summary>
        public int CompareTo(object obj) {
            if(obj is Point) {
                Point otherVec = obj as Point;

                bool isEqual = !(Math.Abs(otherVec.X - this.x) > 0.00001 || Math.Abs(otherVec.Y - this.y) > 0.00001 || Math.Abs(otherVec.Z - this.z) > 0.00001);

                if(!isEqual) {
                    return -1;
                } else {
                    return 0;
                }

            } else {
                throw new NotSupportedException();
            }
        }
    }
}
