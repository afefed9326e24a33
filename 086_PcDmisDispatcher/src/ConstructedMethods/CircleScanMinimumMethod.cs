/*
 * Holds the inputs of a circle-scan best-fit construction and copies them between this object and
 * a PCDLRN Command. The inputs are a start point, a down vector, two theoretical and two measured
 * points, four angles and a tolerance. FromPcdmisCommand reads each value as invariant-culture
 * text from a command field, and ToPcdmisCommand writes it back to the same field, so each
 * property has to keep one field id in both methods. The copy constructor backs Clone. CompareTo
 * returns 0 when the scalars agree within the inherited epsilon and the non-null points and vector
 * of this instance match the other's.
 */
using System.Globalization;

using PCDLRN;

using PcDmisDispatcher.Features;

using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class CircleScanMinimumMethod : BaseMethod
    {
        public IPoint StartPoint { get => startPoint; set => startPoint = value; }
        public IVector DownVector { get => downVector; set => downVector = value; }
        public IPoint TheoPoint1 { get => theoPoint1; set => theoPoint1 = value; }
        public IPoint TheoPoint2 { get => theoPoint2; set => theoPoint2 = value; }
        public IPoint MeasPoint1 { get => measPoint1; set => measPoint1 = value; }
        public IPoint MeasPoint2 { get => measPoint2; set => measPoint2 = value; }
        public double TheoAngle1 { get => theoAngle1; set => theoAngle1 = value; }
        public double TheoAngle2 { get => theoAngle2; set => theoAngle2 = value; }
        public double MeasAngle1 { get => measAngle1; set => measAngle1 = value; }
        public double MeasAngle2 { get => measAngle2; set => measAngle2 = value; }
        public double Tolerance { get => tolerance; set => tolerance = value; }

        /// <summary>
        /// The six geometry fields start null. Each one is set only when a command supplies every
        /// coordinate of that point or vector, and ToPcdmisCommand and CompareTo skip any that are
        /// still null.
        /// </summary>
        private IPoint startPoint;
        private IVector downVector;
        private IPoint theoPoint1;
        private IPoint theoPoint2;
        private IPoint measPoint1;
        private IPoint measPoint2;
        /// <summary>
        /// The angles and tolerance default to 0. They are always written out, even when no command
        /// has been read.
        /// </summary>
        private double theoAngle1;
        private double theoAngle2;
        private double measAngle1;
        private double measAngle2;
        private double tolerance;

        public CircleScanMinimumMethod()
        {
        }

        /// <summary>
        /// Used by Clone. Each non-null point and the vector are replaced by the result of their
        /// own Clone, reached through a cast to Point or Vector, so these members must hold those
        /// concrete types. Null members stay null in the copy, and the scalars are copied by value.
        /// </summary>
        public CircleScanMinimumMethod(CircleScanMinimumMethod method)
        {
            if (method.StartPoint != null)
                StartPoint = (Point)(method.StartPoint as Point).Clone();

            if (method.DownVector != null)
                DownVector = (Vector)(method.DownVector as Vector).Clone();

            if (method.TheoPoint1 != null)
                TheoPoint1 = (Point)(method.TheoPoint1 as Point).Clone();

            if (method.TheoPoint2 != null)
                TheoPoint2 = (Point)(method.TheoPoint2 as Point).Clone();

            if (method.MeasPoint1 != null)
                MeasPoint1 = (Point)(method.MeasPoint1 as Point).Clone();

            if (method.MeasPoint2 != null)
                MeasPoint2 = (Point)(method.MeasPoint2 as Point).Clone();

            TheoAngle1 = method.TheoAngle1;
            TheoAngle2 = method.TheoAngle2;
            MeasAngle1 = method.MeasAngle1;
            MeasAngle2 = method.MeasAngle2;
            Tolerance = method.Tolerance;
        }

        /// <summary>
        /// Every number is parsed with the invariant culture, so "1.5" is accepted and "1,5" is
        /// not. The method returns true whatever happens, so the result does not show whether any
        /// field parsed.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            // x, y and z are reused by every triple below. Because && short-circuits, a failed X
            // parse stops Y and Z from being read, and the property keeps its previous value
            // instead of taking partial coordinates. For example, X "10" and Y "abc" leave x = 10
            // and y = 0, z is not read, and StartPoint is unchanged.
            double x = 0, y = 0, z = 0;

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_X_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_Y_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_Z_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                StartPoint = new Point(x, y, z);
            }

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_I_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_J_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_K_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                // The I, J and K components of the down vector follow the same all-or-nothing
                // rule.
                DownVector = new Vector(x, y, z);
            }

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_X_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_Y_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_Z_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                // TheoPoint1 is read from the line-scanning theoretical point 1 fields, while
                // TheoPoint2 below uses the circle-scanning A2 fields. ToPcdmisCommand writes to
                // the same pairs, so a change to one method needs the same change in the other.
                TheoPoint1 = new Point(x, y, z);
            }

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_X_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_Y_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_Z_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                TheoPoint2 = new Point(x, y, z);
            }

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_X_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_Y_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_Z_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                // MeasPoint1 pairs with the line-scanning measured point 1 fields, and MeasPoint2
                // below pairs with the circle-scanning A2 measured fields.
                MeasPoint1 = new Point(x, y, z);
            }

            if (
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_X_FIELD_NUM, 0), CultureInfo.InvariantCulture, out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_Y_FIELD_NUM, 0), CultureInfo.InvariantCulture, out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_Z_FIELD_NUM, 0), CultureInfo.InvariantCulture, out z)
                )
            {
                MeasPoint2 = new Point(x, y, z);
            }

            // Unlike the point triples, the angles are parsed straight into their backing fields.
            // TryParse sets a field to 0 when its text is not a number, so an empty or bad field
            // replaces any earlier angle with 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_1_FIELD_NUM, 0), CultureInfo.InvariantCulture, out theoAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_2_FIELD_NUM, 0), CultureInfo.InvariantCulture, out theoAngle2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_1_FIELD_NUM, 0), CultureInfo.InvariantCulture, out measAngle1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_2_FIELD_NUM, 0), CultureInfo.InvariantCulture, out measAngle2);

            // The tolerance follows the same rule: text that does not parse leaves it at 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_TOL_FIELD_NUM, 0), CultureInfo.InvariantCulture, out tolerance);

            return true;
        }

        /// <summary>
        /// A point or vector is written only when it is non-null, and the command fields of a null
        /// one are left as they were. Values are formatted with the invariant culture, so the
        /// decimal separator is a dot, matching the parser. The method returns true in every case.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (StartPoint != null)
            {
                cmd.PutText(StartPoint.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_X_FIELD_NUM, 0);
                cmd.PutText(StartPoint.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_Y_FIELD_NUM, 0);
                cmd.PutText(StartPoint.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_USER_START_PT_Z_FIELD_NUM, 0);
            }

            if (DownVector != null)
            {
                cmd.PutText(DownVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_I_FIELD_NUM, 0);
                cmd.PutText(DownVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_J_FIELD_NUM, 0);
                cmd.PutText(DownVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_DOWN_VECTOR_K_FIELD_NUM, 0);
            }

            if (TheoPoint1 != null)
            {
                cmd.PutText(TheoPoint1.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_X_FIELD_NUM, 0);
                cmd.PutText(TheoPoint1.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_Y_FIELD_NUM, 0);
                cmd.PutText(TheoPoint1.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_THEO_PT_1_Z_FIELD_NUM, 0);
            }

            if (TheoPoint2 != null)
            {
                cmd.PutText(TheoPoint2.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_X_FIELD_NUM, 0);
                cmd.PutText(TheoPoint2.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_Y_FIELD_NUM, 0);
                cmd.PutText(TheoPoint2.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_PT_A2_Z_FIELD_NUM, 0);
            }

            if (MeasPoint1 != null)
            {
                cmd.PutText(MeasPoint1.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_X_FIELD_NUM, 0);
                cmd.PutText(MeasPoint1.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_Y_FIELD_NUM, 0);
                cmd.PutText(MeasPoint1.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_LINE_SCANNING_MEAS_PT_1_Z_FIELD_NUM, 0);
            }

            if (MeasPoint2 != null)
            {
                cmd.PutText(MeasPoint2.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_X_FIELD_NUM, 0);
                cmd.PutText(MeasPoint2.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_Y_FIELD_NUM, 0);
                cmd.PutText(MeasPoint2.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_PT_A2_Z_FIELD_NUM, 0);
            }

            // The angles and tolerance are written unconditionally, so a never-read instance
            // writes 0 into each of these fields.
            cmd.PutText(TheoAngle1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_1_FIELD_NUM, 0);
            cmd.PutText(TheoAngle2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_THEO_2_FIELD_NUM, 0);
            cmd.PutText(MeasAngle1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_1_FIELD_NUM, 0);
            cmd.PutText(MeasAngle2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_CIRCLE_SCANNING_MEAS_2_FIELD_NUM, 0);

            cmd.PutText(Tolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_TOL_FIELD_NUM, 0);

            return true;
        }

        public override object Clone()
        {
            return new CircleScanMinimumMethod(this);
        }

        /// <summary>
        /// Returns only 0 or -1, never 1, so it serves as an equality test and gives no ordering.
        /// The scalars are checked first. A difference exactly equal to epsilon still counts as
        /// equal, because the test is a strict greater-than.
        /// </summary>
        public override int CompareTo(object? obj)
        {
            if (obj is CircleScanMinimumMethod)
            {
                CircleScanMinimumMethod method = obj as CircleScanMinimumMethod;

                if (Math.Abs(Tolerance - method.Tolerance) > epsilon)
                    return -1;
                if (Math.Abs(TheoAngle1 - method.TheoAngle1) > epsilon)
                    return -1;
                if (Math.Abs(TheoAngle2 - method.TheoAngle2) > epsilon)
                    return -1;
                if (Math.Abs(MeasAngle1 - method.MeasAngle1) > epsilon)
                    return -1;
                if (Math.Abs(MeasAngle2 - method.MeasAngle2) > epsilon)
                    return -1;
                // Each point or vector check runs only when this instance's member is non-null. A
                // null member here skips the check whatever the other object holds, so A compared
                // to B can give 0 while B compared to A gives -1.
                if (StartPoint != null && ((Point)StartPoint).CompareTo(method.StartPoint) != 0)
                    return -1;
                if (TheoPoint1 != null && ((Point)TheoPoint1).CompareTo(method.TheoPoint1) != 0)
                    return -1;
                if (TheoPoint2 != null && ((Point)TheoPoint2).CompareTo(method.TheoPoint2) != 0)
                    return -1;
                if (MeasPoint1 != null && ((Point)MeasPoint1).CompareTo(method.MeasPoint1) != 0)
                    return -1;
                if (MeasPoint2 != null && ((Point)MeasPoint2).CompareTo(method.MeasPoint2) != 0)
                    return -1;
                if (DownVector != null && ((Vector)DownVector).CompareTo(method.DownVector) != 0)
                    return -1;

                return 0;
            }

            // Any other type, and null, yields -1.
            return -1;
        }
    }
}
