/*
 * Holds the settings of a scan segment method: a start vector and an end vector kept as points,
 * start and end discard numbers, and a discard tolerance. fromPcdmisCommand parses these from the
 * SCAN_INITVEC, SCAN_ENDVEC, START_NUM, END_NUM and F_TOLERANCE fields of a PCDLRN command, and
 * toPcdmisCommand writes them back as text. The copy constructor and CompareTo deep-copy and
 * compare the two points through the Point class. StartPoint and EndPoint are expected to hold
 * Point instances, since copying and comparing cast them to Point.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Utilities;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ScanSegmentMethod : BaseMethod
    {
        private IPoint startPoint;
        public IPoint StartPoint
        {
            get { return startPoint; }
            set { startPoint = value; }
        }

        private IPoint endPoint;
        public IPoint EndPoint
        {
            get { return endPoint; }
            set { endPoint = value; }
        }

        private int startDiscardNumber;
        public int StartDiscardNumber
        {
            get { return startDiscardNumber; }
            set { startDiscardNumber = value; }
        }

        private int endDiscardNumber;
        public int EndDiscardNumber
        {
            get { return endDiscardNumber; }
            set { endDiscardNumber = value; }
        }

        private double discardTolerance;
        public double DiscardTolerance
        {
            get { return discardTolerance; }
            set { discardTolerance = value; }
        }

        public ScanSegmentMethod() : base() { }

        public ScanSegmentMethod(ScanSegmentMethod method) : base()
        {
            // Each non-null point is cloned, so the copy and the source share no point object; a
            // null point stays null in the copy.
            if (method.StartPoint != null) StartPoint = (Point)(method.StartPoint as Point).Clone();
            if (method.EndPoint != null) EndPoint = (Point)(method.EndPoint as Point).Clone();
            StartDiscardNumber = method.StartDiscardNumber;
            EndDiscardNumber = method.EndDiscardNumber;
            DiscardTolerance = method.DiscardTolerance;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            double x = 0;
            double y = 0;
            double z = 0;

            // All three components must parse for the point to be set. The && chain stops at the
            // first failure, and StartPoint then keeps whatever it held before. The variables x, y
            // and z are reused for the end vector below.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_INITVEC_I, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_INITVEC_J, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_INITVEC_K, 0), out z))
            {
                StartPoint = new Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 0), out z))
            {
                EndPoint = new Point(x, y, z);
            }

            // Counts or a tolerance that do not parse become 0, and the method returns true even
            // when every field failed.
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.START_NUM, 0), out startDiscardNumber);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.END_NUM, 0), out endDiscardNumber);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0), out discardTolerance);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // A null point writes nothing, so the command's existing vector fields stay as they
            // were.
            if (StartPoint != null)
            {
                cmd.PutText(StartPoint.X.ToString(), ENUM_FIELD_TYPES.SCAN_INITVEC_I, 0);
                cmd.PutText(StartPoint.Y.ToString(), ENUM_FIELD_TYPES.SCAN_INITVEC_J, 0);
                cmd.PutText(StartPoint.Z.ToString(), ENUM_FIELD_TYPES.SCAN_INITVEC_K, 0);

            }
            if (EndPoint != null)
            {
                cmd.PutText(EndPoint.X.ToString(), ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 0);
                cmd.PutText(EndPoint.Y.ToString(), ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 0);
                cmd.PutText(EndPoint.Z.ToString(), ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 0);
            }

            cmd.PutText(StartDiscardNumber.ToString(), ENUM_FIELD_TYPES.START_NUM, 0);
            cmd.PutText(EndDiscardNumber.ToString(), ENUM_FIELD_TYPES.END_NUM, 0);
            cmd.PutText(DiscardTolerance.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new ScanSegmentMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is ScanSegmentMethod)
            {
                ScanSegmentMethod value = obj as ScanSegmentMethod;
                // The tolerance matches within 0.00001, and the discard counts must be exactly
                // equal. Each point is compared only when this instance has one: if StartPoint is
                // null here, any start point on the other side is accepted. Any mismatch gives -1,
                // and a full match gives 0.
                const double epsilon = 0.00001;
                if (Math.Abs(DiscardTolerance - value.DiscardTolerance) > epsilon ||
                   StartDiscardNumber != value.StartDiscardNumber ||
                   EndDiscardNumber != value.EndDiscardNumber
                   || (StartPoint != null && ((Point)StartPoint).CompareTo(value.StartPoint) != 0)
                   || (EndPoint != null && ((Point)EndPoint).CompareTo(value.EndPoint) != 0))
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return -1;
            }
        }
    }
}
