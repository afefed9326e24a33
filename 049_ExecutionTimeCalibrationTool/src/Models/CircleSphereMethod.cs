/*
 * Carries a sphere-based constructed circle's settings between a PC-DMIS Command and plain fields.
 * fromPcdmisCommand always reads the circular type and the reference vector, and reads the
 * reference point and height only for HEIGHT circles. toPcdmisCommand writes all four regardless
 * of type. CompareTo returns 0 when the type and vector match, plus the point and height for
 * HEIGHT circles, and -1 otherwise.
 */
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class CircleSphereMethod : BaseMethod
    {
        public ConstructedCircleCircularTypeEnum CircularType
        {
            get => circularType;
            set => circularType = value;
        }

        public ConstructedCircleSphereRefPointTypeEnum RefPoint
        {
            get => refPoint;
            set => refPoint = value;
        }

        public ConstructedCircleSphereRefVectorTypeEnum RefVector
        {
            get => refVector;
            set => refVector = value;
        }

        public double TheoHeight
        {
            get => theoHeight;
            set => theoHeight = value;
        }

        /// <summary>
        /// These are the defaults for a new instance. For non-HEIGHT commands the point and height
        /// are not read, so these defaults or earlier values are what toPcdmisCommand writes.
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        private ConstructedCircleSphereRefVectorTypeEnum refVector = ConstructedCircleSphereRefVectorTypeEnum.SPHERE_VECTOR;
        private ConstructedCircleSphereRefPointTypeEnum refPoint = ConstructedCircleSphereRefPointTypeEnum.SPHERE_CENTROID;
        private double theoHeight = 0.0;

        public CircleSphereMethod()
            : base()
        {
        }

        public CircleSphereMethod(CircleSphereMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TheoHeight = method.TheoHeight;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd[ENUM_FIELD_TYPES.CIRC_TYPE, 0];
            RefVector = (ConstructedCircleSphereRefVectorTypeEnum)cmd[ENUM_FIELD_TYPES.AXIS, 0];
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                RefPoint = (ConstructedCircleSphereRefPointTypeEnum)cmd[ENUM_FIELD_TYPES.F_LOCATION, 0];
                // The height is read from THEO_HEIGHT; an unparsable value sets theoHeight to 0.
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_HEIGHT, 0), out theoHeight);
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // Reference point and height are written even for non-HEIGHT circles, carrying
            // whatever values the instance holds.
            cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.F_LOCATION, 0);
            cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.AXIS, 0);
            cmd.PutText(TheoHeight.ToString(), ENUM_FIELD_TYPES.THEO_HEIGHT, 0);
            return true;
        }

        public override object Clone()
        {
            return new CircleSphereMethod(this);
        }

        public override int CompareTo(object obj)
        {
            // Anything that is not a CircleSphereMethod, including null, gives -1.
            if (obj is CircleSphereMethod)
            {
                CircleSphereMethod method = (CircleSphereMethod)obj;
                // Circular type and reference vector must always match. For HEIGHT, heights 5.0
                // and 5.000004 differ by 4e-06 and pass. For other types the point and height are
                // ignored, so two circles that differ only there compare as 0.
                if (CircularType == method.CircularType && RefVector == method.RefVector)
                {
                    if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
                    {
                        if (Math.Abs(TheoHeight - method.TheoHeight) < 1e-05 &&
                            RefPoint == method.RefPoint
                            )
                        {
                            return 0;
                        }
                        else
                        {
                            return -1;
                        }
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
            else
            {
                return -1;
            }
        }
    }
}
