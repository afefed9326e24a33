/*
 * Holds the X, Y and Z offsets of a point offset method and moves them between slots 1, 2 and 3 of
 * the F_OFFSET field on a PCDLRN command. Values are read by parsing the field text and written
 * back with ToString. CompareTo treats two instances as equal when each axis differs by at most
 * 0.00001.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class PointOffsetMethod : BaseMethod
    {
        private double offsetX;
        public double OffsetX
        {
            get { return offsetX; }
            set { offsetX = value; }
        }

        private double offsetY;
        public double OffsetY
        {
            get { return offsetY; }
            set { offsetY = value; }
        }

        private double offsetZ;
        public double OffsetZ
        {
            get { return offsetZ; }
            set { offsetZ = value; }
        }

        public PointOffsetMethod() : base() { }

        public PointOffsetMethod(PointOffsetMethod method) : base()
        {
            OffsetX = method.OffsetX;
            OffsetY = method.OffsetY;
            OffsetZ = method.OffsetZ;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // A slot that does not parse sets its offset to 0, because TryParse writes 0 on
            // failure; the method still returns true.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 1), out offsetX);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 2), out offsetY);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 3), out offsetZ);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(OffsetX.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 1);
            cmd.PutText(OffsetY.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 2);
            cmd.PutText(OffsetZ.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 3);
            return true;
        }

        public override object Clone()
        {
            return new PointOffsetMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is PointOffsetMethod)
            {
                PointOffsetMethod value = obj as PointOffsetMethod;
                // Each axis is checked on its own. Offsets 1.000005 and 1.0 differ by 0.000005 and
                // count as equal, while 1.00002 and 1.0 differ by 0.00002 and give -1. The method
                // never returns 1.
                const double epsilon = 0.00001;
                if (Math.Abs(OffsetX - value.OffsetX) > epsilon ||
                    Math.Abs(OffsetY - value.OffsetY) > epsilon ||
                    Math.Abs(OffsetZ - value.OffsetZ) > epsilon)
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
