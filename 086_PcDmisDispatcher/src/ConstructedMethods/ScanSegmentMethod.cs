/*
 * Describes a scan segment by optional start and end points, counts of points to discard near the
 * start and end, and a tolerance, and maps these to the free-scan segment fields of a PC-DMIS
 * command. Reading builds a point only when all three of its coordinates parse. Writing skips any
 * point that is null, so a segment can carry one point, both or neither. The copy constructor
 * backs Clone, and CompareTo serves as an equality test rather than an ordering.
 */
using PCDLRN;
using System;
using System.Globalization;

namespace PcDmisDispatcher.ConstructedMethods
{
    /// <summary>
    /// 扫描段
    /// </summary>
    public class ScanSegmentMethod : BaseMethod
    {
        /// <summary>
        /// 丢弃起始点位置
        /// </summary>
        private Interfaces.IPoint startPoint = null;

        /// <summary>
        /// 扫描段结束点
        /// </summary>
        private Interfaces.IPoint endPoint = null;

        /// <summary>
        /// 距离起始点丢弃个数
        /// </summary>
        private int startDiscardNumber = 0;

        /// <summary>
        /// 距离结束点选择个数
        /// </summary>
        private int endDiscardNumber = 0;

        /// <summary>
        /// 公差
        /// </summary>
        private double discardTolerance = 0;

        public Interfaces.IPoint StartPoint
        {
            get { return startPoint; }
            set { startPoint = value; }
        }

        public Interfaces.IPoint EndPoint
        {
            get { return endPoint; }
            set { endPoint = value; }
        }

        public int StartDiscardNumber
        {
            get { return startDiscardNumber; }
            set { startDiscardNumber = value; }
        }

        public int EndDiscardNumber
        {
            get { return endDiscardNumber; }
            set { endDiscardNumber = value; }
        }

        public double DiscardTolerance
        {
            get { return discardTolerance; }
            set { discardTolerance = value; }
        }

        public ScanSegmentMethod() { }

        /// <summary>
        /// Copy constructor used by Clone. Each non-null point is replaced by the result of
        /// Features.Point.Clone, and null points stay null.
        /// </summary>
        public ScanSegmentMethod(ScanSegmentMethod method)
        {
            if (method.StartPoint != null)
            {
                StartPoint = (method.StartPoint as Features.Point).Clone() as Features.Point;
            }
            if (method.EndPoint != null)
            {
                EndPoint = (method.EndPoint as Features.Point).Clone() as Features.Point;
            }
            StartDiscardNumber = method.StartDiscardNumber;
            EndDiscardNumber = method.EndDiscardNumber;
            DiscardTolerance = method.DiscardTolerance;
        }


        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Scratch coordinates reused for both points. Each point is assigned only inside its
            // own branch where all three parses succeeded, so values left over from a partial
            // parse never reach a point.
            double x = 0.0;
            double y = 0.0;
            double z = 0.0;
            // The && chain stops at the first coordinate that fails to parse. In that case
            // StartPoint keeps whatever value it already had; it is neither replaced nor cleared.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_XLOC_START, 0),
                                CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_YLOC_START, 0),
                                CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_ZLOC_START, 0),
                                                CultureInfo.InvariantCulture, out z))
            {
                StartPoint = new Features.Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_XLOC_END, 0),
                                CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_YLOC_END, 0),
                                CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_ZLOC_END, 0),
                                                CultureInfo.InvariantCulture, out z))
            {
                EndPoint = new Features.Point(x, y, z);
            }
            // Both counts are parsed with the current culture's number format. A failed parse sets
            // the count to 0.
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_DISCARD_NUMBER_START, 0), out startDiscardNumber);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_DISCARD_NUMBER_END, 0), out endDiscardNumber);

            // Read from the first segment tolerance field. A failed parse leaves the tolerance at
            // 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_TOLERANCE_1, 0),
                            CultureInfo.InvariantCulture, out discardTolerance);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // When a point is null, none of its three coordinate fields are written. The discard
            // counts and the tolerance below are written in every case.
            if (StartPoint != null)
            {
                cmd.PutText(StartPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_XLOC_START, 0);
                cmd.PutText(StartPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_YLOC_START, 0);
                cmd.PutText(StartPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_ZLOC_START, 0);
            }
            if (EndPoint != null)
            {
                cmd.PutText(EndPoint.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_XLOC_END, 0);
                cmd.PutText(EndPoint.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_YLOC_END, 0);
                cmd.PutText(EndPoint.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_ZLOC_END, 0);
            }
            cmd.PutText(startDiscardNumber.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_DISCARD_NUMBER_START, 0);
            cmd.PutText(endDiscardNumber.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_DISCARD_NUMBER_END, 0);
            cmd.PutText(discardTolerance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.FT_FREE_SCAN_SEGMENT_TOLERANCE_1, 0);
            return true;
        }

        public override object Clone()
        {
            return new ScanSegmentMethod(this);
        }


        /// <summary>
        /// Returns -1 if obj is not a ScanSegmentMethod, if the tolerances differ by more than
        /// epsilon, if either discard count differs, or if a non-null point on this instance fails
        /// Features.Point.CompareTo against the other instance's point. A null point on this
        /// instance is not checked, so a segment with no start point matches one that has a start
        /// point when everything else agrees.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ScanSegmentMethod)
            {
                ScanSegmentMethod compareobj = obj as ScanSegmentMethod;
                if (Math.Abs(DiscardTolerance - compareobj.DiscardTolerance) > epsilon ||
                    (StartDiscardNumber != compareobj.StartDiscardNumber) ||
                    (EndDiscardNumber != compareobj.EndDiscardNumber) ||
                    (StartPoint != null && (StartPoint as Features.Point).CompareTo(compareobj.StartPoint) != 0) ||
                    (EndPoint != null && (EndPoint as Features.Point).CompareTo(compareobj.EndPoint) != 0))
                {
                    return -1;
                }

                return 0;

            }
            return -1;
        }
    }
}
