/*
 * Pairs a position with a direction behind the IPoint and IVector interfaces, with the origin and
 * a +K direction as defaults. Construction from objects and Clone copy both parts, and CompareTo
 * counts two instances as equal only when the points match and the directions lie within the
 * default vector angle tolerance.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class VectorPoint : IVectorPoint, ICloneable, IComparable
    {
        public IPoint Point
        {
            get { return point; }
            set { point = value; }
        }
        private IPoint point;

        public IVector Vector
        {
            get { return vector; }
            set { vector = value; }
        }
        private IVector vector;

        public VectorPoint()
        {
            point = new Point(0.0, 0.0, 0.0);
            vector = new Vector(0.0, 0.0, 1.0);
        }

        public VectorPoint(double x, double y, double z, double i, double j, double k)
        {
            point = new Point(x, y, z);
            vector = new Vector(i, j, k);
        }

        public VectorPoint(Point pt, Vector vec = null)
        {
            point = (Point)pt.Clone();
            if (vec == null)
            {
                vector = new Vector(0.0, 0.0, 1.0);
            }
            else
            {
                vector = (Vector)vec.Clone();
            }
        }

        public object Clone()
        {
            // Each part is cloned separately, so the copy shares no objects with the original.
            return new VectorPoint(
                (Point)(point as Point).Clone(),
                (Vector)(vector as Vector).Clone());
        }

        public int CompareTo(object obj)
        {
            if (obj is VectorPoint)
            {
                var vp = obj as VectorPoint;
                // The direction test goes through Vector.dot, which normalizes the other
                // instance's vector in place, and uses the 0.5-degree default tolerance.
                if ((point as Point).CompareTo(vp.Point) != 0
                    || (vector as Vector).CompareTo(vp.vector) != 0)
                {
                    return -1;
                }
                return 0;
            }
            else
            {
                // A non-VectorPoint argument throws instead of returning -1.
                throw new NotSupportedException();
            }
        }
    }
}
