/*
 * Holds the single distance value of a point vector distance method. The value is read from and
 * written to slot 0 of the DISTANCE field of a PCDLRN command as text. Clone copies it, and
 * CompareTo matches two instances within 0.00001.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Utilities;
using ExecutionTimeCalibrationTool.ViewModels.Reads;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class PointVectorDistanceMethod : BaseMethod
    {
        private double distance;
        public double Distance
        {
            get { return distance; }
            set { distance = value; }
        }

        public PointVectorDistanceMethod() : base() { }

        public PointVectorDistanceMethod(PointVectorDistanceMethod method) : base()
        {
            Distance = method.Distance;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Text that does not parse leaves distance at 0, and true is returned either way, so
            // this method never reports a failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE, 0), out distance);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(Distance.ToString(), ENUM_FIELD_TYPES.DISTANCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new PointVectorDistanceMethod(this);
        }


        public override int CompareTo(object obj)
        {
            if (obj is PointVectorDistanceMethod)
            {
                PointVectorDistanceMethod value = obj as PointVectorDistanceMethod;
                const double epsilon = 0.00001;
                // For example, 5.0 and 5.000008 give 0, while 5.0 and 5.0001 give -1; the method
                // never returns 1.
                if (Math.Abs(Distance - value.Distance) > epsilon)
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
