/*
 * Stores the geometry of a scan-minimum constructed circle: a start point, a down vector, two
 * theoretical and two measured points, four angles and a tolerance. fromPcdmisCommand fills a
 * point or vector only when all three of its text fields parse as numbers. toPcdmisCommand writes
 * each one back only when it is set, so unset groups leave the command's fields as they were.
 * Angles and tolerance are always read and written. The copy constructor deep-copies every set
 * point, and CompareTo gives 0 for a match and -1 otherwise.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class CircleScanMinimumMethod : BaseMethod
    {
        public IPoint StartPoint
        {
            get => startPoint;
            set => startPoint = value;
        }

        public IVector DownVector
        {
            get => downVector;
            set => downVector = value;
        }

        public IPoint TheoPoint1
        {
            get => theoPoint1;
            set => theoPoint1 = value;
        }

        public IPoint TheoPoint2
        {
            get => theoPoint2;
            set => theoPoint2 = value;
        }

        public IPoint MeasPoint1
        {
            get => measPoint1;
            set => measPoint1 = value;
        }

        public IPoint MeasPoint2
        {
            get => measPoint2;
            set => measPoint2 = value;
        }

        public double TheoAngle1
        {
            get => theoAngle1;
            set => theoAngle1 = value;
        }

        public double TheoAngle2
        {
            get => theoAngle2;
            set => theoAngle2 = value;
        }

        public double MeasAngle1
        {
            get => measAngle1;
            set => measAngle1 = value;
        }

        public double MeasAngle2
        {
            get => measAngle2;
            set => measAngle2 = value;
        }

        public double Tolerance
        {
            get => tolerance;
            set => tolerance = value;
        }

        /// <summary>
        /// Points and the vector start as null until read; the copy constructor, toPcdmisCommand
        /// and CompareTo each check this instance's value for null before using it.
        /// </summary>
        private IPoint startPoint = null;
        private IVector downVector = null;
        private IPoint theoPoint1 = null;
        private IPoint theoPoint2 = null;
        private IPoint measPoint1 = null;
        private IPoint measPoint2 = null;
        private double theoAngle1 = 0.0;
        private double theoAngle2 = 0.0;
        private double measAngle1 = 0.0;
        private double measAngle2 = 0.0;
        /// <summary>
        /// The angles and tolerance stay zero until fromPcdmisCommand reads them.
        /// </summary>
        private double tolerance = 0.0;

        public CircleScanMinimumMethod()
            : base()
        {
        }

        public CircleScanMinimumMethod(CircleScanMinimumMethod method)
        {
            // Each set point or vector is cloned rather than shared. The casts expect the concrete
            // Point and Vector types that fromPcdmisCommand creates.
            if (method.StartPoint != null)
            {
                StartPoint = (Point)(method.StartPoint as Point).Clone();
            }
            if (method.DownVector != null)
            {
                DownVector = (Vector)(method.DownVector as Vector).Clone();
            }
            if (method.TheoPoint1 != null)
            {
                TheoPoint1 = (Point)(method.TheoPoint1 as Point).Clone();
            }
            if (method.TheoPoint2 != null)
            {
                TheoPoint2 = (Point)(method.TheoPoint2 as Point).Clone();
            }
            if (method.MeasPoint1 != null)
            {
                MeasPoint1 = (Point)(method.MeasPoint1 as Point).Clone();
            }
            if (method.MeasPoint2 != null)
            {
                MeasPoint2 = (Point)(method.MeasPoint2 as Point).Clone();
            }
            // Angles and tolerance are doubles and copy directly.
            TheoAngle1 = method.TheoAngle1;
            TheoAngle2 = method.TheoAngle2;
            MeasAngle1 = method.MeasAngle1;
            MeasAngle2 = method.MeasAngle2;
            Tolerance = method.Tolerance;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // x, y and z are reused for every group. If only some of a group's fields parse, the
            // property is left unchanged, even though x or y may already hold new numbers.
            double x = 0.0, y = 0.0, z = 0.0;
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_X, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_Y, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_Z, 0), out z))
            {
                StartPoint = new Point(x, y, z);
            }
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_I, 0), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_J, 0), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.CPOINT_K, 0), out z))
            {
                DownVector = new Vector(x, y, z);
            }
            // The theoretical and measured points keep their R, A and H fields in X, Y and Z, in
            // that order, and toPcdmisCommand writes them back the same way.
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
            // Unlike the points, these parse straight into the fields, so a field that does not
            // parse resets its value to 0 instead of keeping the old one.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_START_ANG, 0), out theoAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_END_ANG, 0), out theoAngle2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_START_ANG, 0), out measAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_END_ANG, 0), out measAngle2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0), out tolerance);
            // This returns true even when no field parsed, so the result cannot reveal a partial
            // read.
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // A null point is skipped rather than written as zeros, so a group that could not be
            // parsed on the way in is not overwritten on the way out.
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
            // Angles and tolerance are written every time, in the default ToString format of each
            // double.
            cmd.PutText(TheoAngle1.ToString(), ENUM_FIELD_TYPES.THEO_START_ANG, 0);
            cmd.PutText(TheoAngle2.ToString(), ENUM_FIELD_TYPES.THEO_END_ANG, 0);
            cmd.PutText(MeasAngle1.ToString(), ENUM_FIELD_TYPES.MEAS_START_ANG, 0);
            cmd.PutText(MeasAngle2.ToString(), ENUM_FIELD_TYPES.MEAS_END_ANG, 0);
            cmd.PutText(Tolerance.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            return true;
        }

        /// <summary>
        /// This returns a deep copy through the copy constructor, so either copy can be edited
        /// without affecting the other.
        /// </summary>
        public override object Clone()
        {
            return new CircleScanMinimumMethod(this);
        }

        public override int CompareTo(object obj)
        {
            // An object of any other type, including null, compares as unequal (-1).
            if (obj is CircleScanMinimumMethod)
            {
                CircleScanMinimumMethod method = (CircleScanMinimumMethod)obj;
                // Each scalar must be within 1e-05 of the other's; for example, tolerances 0.01
                // and 0.01002 differ by 2e-05, which makes the result -1. Because && binds tighter
                // than ||, each point line is its own term and is checked only when this
                // instance's point is set. A null point here is never compared, so it matches
                // whatever the other instance holds. The down vector goes through Vector.CompareTo
                // with 0.5 as its second argument, unlike the points.
                if (Math.Abs(Tolerance - method.Tolerance) > 1e-05 ||
                    Math.Abs(TheoAngle1 - method.TheoAngle1) > 1e-05 ||
                    Math.Abs(TheoAngle2 - method.TheoAngle2) > 1e-05 ||
                    Math.Abs(MeasAngle1 - method.MeasAngle1) > 1e-05 ||
                    Math.Abs(MeasAngle2 - method.MeasAngle2) > 1e-05 ||
                    StartPoint != null && (StartPoint as Point).CompareTo(method.StartPoint) != 0 ||
                    TheoPoint1 != null && (TheoPoint1 as Point).CompareTo(method.TheoPoint1) != 0 ||
                    TheoPoint2 != null && (TheoPoint2 as Point).CompareTo(method.TheoPoint2) != 0 ||
                    MeasPoint1 != null && (MeasPoint1 as Point).CompareTo(method.MeasPoint1) != 0 ||
                    MeasPoint2 != null && (MeasPoint2 as Point).CompareTo(method.MeasPoint2) != 0 ||
                    DownVector != null && (DownVector as Vector).CompareTo(method.DownVector, 0.5) != 0

                    )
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
