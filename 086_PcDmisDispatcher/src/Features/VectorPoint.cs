/*
 * Pairs a position with a direction, the unit Feature uses for its nominal and measured data, and
 * provides deep cloning and tolerance comparison of both parts.
 */
using System;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.Features
{
    public class VectorPoint : IVectorPoint, ICloneable, IComparable
    {
        #region Data
        private IPoint point;
        private IVector vector;
        #endregion

        #region Properties
        public IPoint Point
        {
            get
            {
                return point;
            }
            set
            {
                point = value;
            }
        }

        public IVector Vector
        {
            get
            {
                return vector;
            }
            set
            {
                vector = value;
            }
        }
        #endregion


        #region Constructors   
        public VectorPoint()
        {
            point = new Point(0, 0, 0);
            vector = new Vector(0, 0, 1);
        }

        public VectorPoint(double x, double y, double z, double i, double j, double k)
        {
            point = new Point(x, y, z);
            vector = new Vector(i, j, k);
        }

        /// <summary>
        /// Stores clones of pt and vec, so later changes to the arguments do not reach this
        /// instance. A null vec defaults to (0,0,1).
        /// </summary>
        public VectorPoint(Point pt, Vector vec = null)
        {
            point = pt.Clone() as Point;
            if (vec == null)
                vector = new Vector(0, 0, 1);
            else
                vector = vec.Clone() as Vector;
        }
        #endregion

        /// <summary>
        /// The casts require the stored point and vector to be the concrete Point and Vector types.
        /// </summary>
        public Object Clone()
        {
            VectorPoint vp = new VectorPoint((((Point)point).Clone() as Point), ((Vector)vector).Clone() as Vector);
            return vp;
        }

        /// <summary>
        /// Returns 0 only when both the point and the vector match within their 0.01 tolerance,
        /// otherwise -1. A non-VectorPoint argument throws NotSupportedException.
        /// </summary>
        public int CompareTo(Object obj)
        {
            if (obj is VectorPoint)
            {
                VectorPoint vp = obj as VectorPoint;

                if ((((Point)point).CompareTo(vp.Point) != 0) ||
                   (((Vector)vector).CompareTo(vp.vector) != 0))
                    return -1;

                return 0;
            }
            throw new NotSupportedException();
        }
    }
}
