/*
 * Holds the X, Y and Z distances that shift a constructed point from its true location, and moves
 * them to and from the offset data fields of a PC-DMIS command. FromPcdmisCommand reads offset
 * fields 1 to 3 into the three values, and ToPcdmisCommand writes them back to the same fields in
 * the same order. Clone and CompareTo let callers copy these settings and test them for equality
 * within the inherited epsilon.
 */
using PCDLRN;
using System;
using System.Globalization;

namespace PcDmisDispatcher.ConstructedMethods
{
    /// <summary>
    /// Point Offset
    /// set the distances to move the point from its true location
    /// </summary>
    public class PointOffsetMethod : BaseMethod
    {
        /// <summary>
        /// X值
        /// </summary>
        private double offsetX = 0;

        /// <summary>
        /// Y值
        /// </summary>
        private double offsetY = 0;

        /// <summary>
        /// Z值
        /// </summary>
        private double offsetZ = 0;

        public double OffsetX
        {
            get { return offsetX; }
            set { offsetX = value; }
        }

        public double OffsetY
        {
            get { return offsetY; }
            set { offsetY = value; }
        }

        public double OffsetZ
        {
            get { return offsetZ; }
            set { offsetZ = value; }
        }

        public PointOffsetMethod() { }

        /// <summary>
        /// Copy constructor used by Clone. The three offsets are plain doubles, so the new instance
        /// shares no state with the source.
        /// </summary>
        public PointOffsetMethod(PointOffsetMethod method)
        {
            this.OffsetX = method.OffsetX;
            this.OffsetY = method.OffsetY;
            this.OffsetZ = method.OffsetZ;
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Field indices 1, 2 and 3 carry X, Y and Z. Invariant culture fixes the decimal
            // format. A field that fails to parse sets its offset to 0, because TryParse zeroes
            // its output on failure, and the method still returns true.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 1), CultureInfo.InvariantCulture, out offsetX);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 2), CultureInfo.InvariantCulture, out offsetY);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 3), CultureInfo.InvariantCulture, out offsetZ);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // Written with invariant culture so that FromPcdmisCommand can parse the same text
            // back.
            cmd.PutText(OffsetX.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 1);
            cmd.PutText(OffsetY.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 2);
            cmd.PutText(OffsetZ.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_OFFSET_DATA, 3);
            return true;
        }

        public override object Clone()
        {
            return new PointOffsetMethod(this);
        }

        /// <summary>
        /// Acts as an equality test, not an ordering. It returns 0 only when obj is a
        /// PointOffsetMethod whose three offsets each differ from these by no more than epsilon,
        /// and -1 otherwise, including for null or any other type. For example, if epsilon were
        /// 0.001, offsets of 1.0005 and 1.0 would match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is PointOffsetMethod)
            {
                PointOffsetMethod compareobj = obj as PointOffsetMethod;
                if (Math.Abs(OffsetX - compareobj.OffsetX) > epsilon ||
                   Math.Abs(OffsetY - compareobj.OffsetY) > epsilon ||
                   Math.Abs(OffsetZ - compareobj.OffsetZ) > epsilon)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
    }
}
