/*
 * Holds the state of a scan-minimum circle: a start point, a down vector, two theoretical and two
 * measured points, theoretical and measured start and end angles, and a tolerance.
 * fromPcdmisCommand builds each point or vector only when all three of its fields parse, while the
 * angles and the tolerance fall back to 0 when their text fails to parse. toPcdmisCommand writes
 * only the non-null points and vectors, but always writes the five numbers. The theoretical and
 * measured points carry the R, A and H field values in their X, Y and Z. The copy constructor
 * clones each non-null member, and CompareTo matches values within
 * MathHelper.MILLIMETER_FIVE_DIGITS, skipping any member that is null on this instance.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CircleScanMinimumMethod : BaseMethod
    {
        #region Members
        /// <summary>
        /// Hold CPOINT_X/Y/Z and CPOINT_I/J/K; they stay null until they are set or read from a
        /// command.
        /// </summary>
        private IPoint startPoint;
        private IVector downVector;
        /// <summary>
        /// X, Y and Z hold the THEO_R, THEO_A and THEO_H values; the second point uses the fields
        /// ending in 2.
        /// </summary>
        private IPoint theoPoint1;
        private IPoint theoPoint2;
        /// <summary>
        /// Same layout as the theoretical points, using the MEAS_R/A/H fields and the MEAS_R2/A2/H2
        /// fields.
        /// </summary>
        private IPoint measPoint1;
        private IPoint measPoint2;
        /// <summary>
        /// Read from THEO_START_ANG, THEO_END_ANG, MEAS_START_ANG and MEAS_END_ANG.
        /// </summary>
        private double theoAngle1;
        private double theoAngle2;
        private double measAngle1;
        private double measAngle2;
        /// <summary>
        /// Read from and written to F_TOLERANCE.
        /// </summary>
        private double tolerance;
        #endregion

        #region Property
        public IPoint StartPoint
        {
            get { return startPoint; }
            set { startPoint = value; }
        }
        public IVector DownVector
        {
            get { return downVector; }
            set { downVector = value; }
        }
        public IPoint TheoPoint1
        {
            get { return theoPoint1; }
            set { theoPoint1 = value; }
        }
        public IPoint TheoPoint2
        {
            get { return theoPoint2; }
            set { theoPoint2 = value; }
        }
        public IPoint MeasPoint1
        {
            get { return measPoint1; }
            set { measPoint1 = value; }
        }
        public IPoint MeasPoint2
        {
            get { return measPoint2; }
            set { measPoint2 = value; }
        }
        public double TheoAngle1
        {
            get { return theoAngle1; }
            set { theoAngle1 = value; }
        }
        public double TheoAngle2
        {
            get { return theoAngle2; }
            set { theoAngle2 = value; }
        }
        public double MeasAngle1
        {
            get { return measAngle1; }
            set { measAngle1 = value; }
        }
        public double MeasAngle2
        {
            get { return measAngle2; }
            set { measAngle2 = value; }
        }
        public double Tolerance
        {
            get { return tolerance; }
            set { tolerance = value; }
        }
        #endregion

        /// <summary>
        /// Leaves all six point and vector members null and every number at 0, so toPcdmisCommand
        /// would write only the five numbers.
        /// </summary>
        public CircleScanMinimumMethod()
        {
        }

        /// <summary>
        /// Each stored IPoint or IVector is cast to Point or Vector, cloned, and cast back; null
        /// members stay null. The doubles are copied directly.
        /// </summary>
        public CircleScanMinimumMethod(CircleScanMinimumMethod method)
        {
            if (method.StartPoint != null)
                StartPoint = (method.StartPoint as Point).Clone() as Point;
            if (method.DownVector != null)
                DownVector = (method.DownVector as Vector).Clone() as Vector;
            if (method.TheoPoint1 != null)
                TheoPoint1 = (method.TheoPoint1 as Point).Clone() as Point;
            if (method.TheoPoint2 != null)
                TheoPoint2 = (method.TheoPoint2 as Point).Clone() as Point;
            if (method.MeasPoint1 != null)
                MeasPoint1 = (method.MeasPoint1 as Point).Clone() as Point;
            if (method.MeasPoint2 != null)
                MeasPoint2 = (method.MeasPoint2 as Point).Clone() as Point;
            TheoAngle1 = method.TheoAngle1;
            TheoAngle2 = method.TheoAngle2;
            MeasAngle1 = method.MeasAngle1;
            MeasAngle2 = method.MeasAngle2;
            Tolerance = method.Tolerance;
        }

        #region BaseMethod override functions.
        /// <summary>
        /// x, y and z are reused for every group. Because &amp;&amp; short-circuits, a group whose
        /// first field fails to parse never reads its other two fields, and the member keeps its
        /// previous value, possibly null. For example, CPOINT_X "1.5" with an empty CPOINT_Y leaves
        /// StartPoint unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            double x, y, z;
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_X, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_Y, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_Z, 0), out z))
            {
                StartPoint = new Point(x, y, z);
            }
            // The vector is built from the I, J and K values exactly as they are read.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_I, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_J, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_K, 0), out z))
            {
                DownVector = new Vector(x, y, z);
            }
            // R, A and H go into the X, Y and Z of a Point.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_R, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_A, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_H, 0), out z))
            {
                TheoPoint1 = new Point(x, y, z);
            }
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_R2, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_A2, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_H2, 0), out z))
            {
                TheoPoint2 = new Point(x, y, z);
            }
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_R, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_A, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_H, 0), out z))
            {
                MeasPoint1 = new Point(x, y, z);
            }
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_R2, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_A2, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_H2, 0), out z))
            {
                MeasPoint2 = new Point(x, y, z);
            }
            // Unlike the points, the angles and the tolerance are overwritten with 0 when their
            // text fails to parse.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_START_ANG, 0), out theoAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_END_ANG, 0), out theoAngle2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_START_ANG, 0), out measAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_END_ANG, 0), out measAngle2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0), out tolerance);
            return true;
        }

        /// <summary>
        /// Skipping a null member leaves that command's fields as they were, so a command that was
        /// partly read and is then written back keeps its original text there. The method always
        /// returns true.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (StartPoint != null)
            {
                cmd.PutText(StartPoint.X.ToString(), ENUM_FIELD_TYPES.CPOINT_X, 0);
                cmd.PutText(StartPoint.Y.ToString(), ENUM_FIELD_TYPES.CPOINT_Y, 0);
                cmd.PutText(StartPoint.Z.ToString(), ENUM_FIELD_TYPES.CPOINT_Z, 0);
            }
            if (DownVector != null)
            {
                cmd.PutText(DownVector.I.ToString(), ENUM_FIELD_TYPES.CPOINT_I, 0);
                cmd.PutText(DownVector.J.ToString(), ENUM_FIELD_TYPES.CPOINT_J, 0);
                cmd.PutText(DownVector.K.ToString(), ENUM_FIELD_TYPES.CPOINT_K, 0);
            }
            if (TheoPoint1 != null)
            {
                cmd.PutText(TheoPoint1.X.ToString(), ENUM_FIELD_TYPES.THEO_R, 0);
                cmd.PutText(TheoPoint1.Y.ToString(), ENUM_FIELD_TYPES.THEO_A, 0);
                cmd.PutText(TheoPoint1.Z.ToString(), ENUM_FIELD_TYPES.THEO_H, 0);
            }
            if (TheoPoint2 != null)
            {
                cmd.PutText(TheoPoint2.X.ToString(), ENUM_FIELD_TYPES.THEO_R2, 0);
                cmd.PutText(TheoPoint2.Y.ToString(), ENUM_FIELD_TYPES.THEO_A2, 0);
                cmd.PutText(TheoPoint2.Z.ToString(), ENUM_FIELD_TYPES.THEO_H2, 0);
            }
            if (MeasPoint1 != null)
            {
                cmd.PutText(MeasPoint1.X.ToString(), ENUM_FIELD_TYPES.MEAS_R, 0);
                cmd.PutText(MeasPoint1.Y.ToString(), ENUM_FIELD_TYPES.MEAS_A, 0);
                cmd.PutText(MeasPoint1.Z.ToString(), ENUM_FIELD_TYPES.MEAS_H, 0);
            }
            if (MeasPoint2 != null)
            {
                cmd.PutText(MeasPoint2.X.ToString(), ENUM_FIELD_TYPES.MEAS_R2, 0);
                cmd.PutText(MeasPoint2.Y.ToString(), ENUM_FIELD_TYPES.MEAS_A2, 0);
                cmd.PutText(MeasPoint2.Z.ToString(), ENUM_FIELD_TYPES.MEAS_H2, 0);
            }
            // Written on every call, including a 0 left behind by a failed parse.
            cmd.PutText(TheoAngle1.ToString(), ENUM_FIELD_TYPES.THEO_START_ANG, 0);
            cmd.PutText(TheoAngle2.ToString(), ENUM_FIELD_TYPES.THEO_END_ANG, 0);
            cmd.PutText(MeasAngle1.ToString(), ENUM_FIELD_TYPES.MEAS_START_ANG, 0);
            cmd.PutText(MeasAngle2.ToString(), ENUM_FIELD_TYPES.MEAS_END_ANG, 0);
            cmd.PutText(Tolerance.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new CircleScanMinimumMethod(this);
        }

        /// <summary>
        /// Angles are compared with the same MILLIMETER_FIVE_DIGITS bound as the tolerance. Each
        /// point and vector is compared through its own CompareTo, but only when this instance's
        /// member is non-null. For example, if this TheoPoint2 is null and the other object's is
        /// set, that pair is not checked and the result can still be 0. Only 0 or -1 is returned.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CircleScanMinimumMethod)
            {
                CircleScanMinimumMethod circleObj = obj as CircleScanMinimumMethod;
                if (Math.Abs(Tolerance - circleObj.Tolerance) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    Math.Abs(TheoAngle1 - circleObj.TheoAngle1) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    Math.Abs(TheoAngle2 - circleObj.TheoAngle2) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    Math.Abs(MeasAngle1 - circleObj.MeasAngle1) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    Math.Abs(MeasAngle2 - circleObj.MeasAngle2) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    ((StartPoint != null) && (StartPoint as Point).CompareTo(circleObj.StartPoint) != 0) ||
                    ((TheoPoint1 != null) && (TheoPoint1 as Point).CompareTo(circleObj.TheoPoint1) != 0) ||
                    ((TheoPoint2 != null) && (TheoPoint2 as Point).CompareTo(circleObj.TheoPoint2) != 0) ||
                    ((MeasPoint1 != null) && (MeasPoint1 as Point).CompareTo(circleObj.MeasPoint1) != 0) ||
                    ((MeasPoint2 != null) && (MeasPoint2 as Point).CompareTo(circleObj.MeasPoint2) != 0) ||
                    ((DownVector != null) && (DownVector as Vector).CompareTo(circleObj.DownVector) != 0))
                    return -1;
                return 0;
            }
            return -1;
        }
        #endregion
    }
}
