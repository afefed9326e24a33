/*
 * Holds one distance by which a constructed point is moved along its vector, and maps it to and
 * from the point-vector-distance field of a PC-DMIS command, with copy and tolerance-based
 * equality support.
 */
using PCDLRN;
using System;
using System.Globalization;

namespace PcDmisDispatcher.ConstructedMethods
{
    /// <summary>
    /// Point Vector Distance
    /// set the distance to move the point along its vector
    /// </summary>
    public class PointVectorDistanceMethod : BaseMethod
    {
        /// <summary>
        /// 移动的距离
        /// </summary>
        private double distance = 0;

        public double Distance
        {
            get { return distance; }
            set { distance = value; }
        }

        public PointVectorDistanceMethod() { }

        public PointVectorDistanceMethod(PointVectorDistanceMethod method)
        {
            Distance = method.Distance;
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Reads field index 0. If the text does not parse, the distance becomes 0 and the
            // method still reports success.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_POINT_VECTOR_DISTANCE, 0),
                            CultureInfo.InvariantCulture, out distance);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.PutText(Distance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_POINT_VECTOR_DISTANCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new PointVectorDistanceMethod(this);
        }

        /// <summary>
        /// Returns 0 when obj is a PointVectorDistanceMethod whose distance is within epsilon of
        /// this one, and -1 otherwise. For instance, 5.0 against 5.0 differs by 0 and matches,
        /// while any gap larger than epsilon does not.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is PointVectorDistanceMethod)
            {
                PointVectorDistanceMethod compareobj = obj as PointVectorDistanceMethod;
                if (Math.Abs(Distance - compareobj.Distance) > epsilon)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
    }
}
