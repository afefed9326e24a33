/*
 * Holds the settings of a cylinder-based constructed circle and copies them to and from a PC-DMIS
 * Command. fromPcdmisCommand fills the reference point, vector and height, and toPcdmisCommand
 * writes those plus the circular type. CompareTo treats two instances as equal (0) only when all
 * four settings match.
 */
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class CircleCylinderMethod : BaseMethod
    {
        public ConstructedCircleCircularTypeEnum CircularType
        {
            get => circularType;
            set => circularType = value;
        }

        public ConstructedCircleCylinderRefPointTypeEnum RefPoint
        {
            get => refPoint;
            set => refPoint = value;
        }

        public ConstructedCircleCylinderRefVectorTypeEnum RefVector
        {
            get => refVector;
            set => refVector = value;
        }

        public double TheoHeight
        {
            get => theoHeight;
            set => theoHeight = value;
        }

        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        private ConstructedCircleCylinderRefVectorTypeEnum refVector = ConstructedCircleCylinderRefVectorTypeEnum.CYLINDER_VECTOR;
        private ConstructedCircleCylinderRefPointTypeEnum refPoint = ConstructedCircleCylinderRefPointTypeEnum.CYLINDER_START;
        private double theoHeight = 0.0;

        public CircleCylinderMethod()
            : base()
        {
        }

        public CircleCylinderMethod(CircleCylinderMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TheoHeight = method.TheoHeight;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // CIRC_TYPE is not read here, so CircularType keeps its current value, HEIGHT on a new
            // instance, and that value is what toPcdmisCommand writes back.
            RefPoint = (ConstructedCircleCylinderRefPointTypeEnum)cmd[ENUM_FIELD_TYPES.F_LOCATION, 0];
            RefVector = (ConstructedCircleCylinderRefVectorTypeEnum)cmd[ENUM_FIELD_TYPES.AXIS, 0];
            // The height comes from the TRACE_VALUE field; text that fails to parse leaves
            // theoHeight at 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0), out theoHeight);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // Every field is written whatever the circular type, including the reference point and
            // vector.
            cmd.SetToggleString((int)CircularType, PCDLRN.ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.F_LOCATION, 0);
            cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.AXIS, 0);
            cmd.PutText(TheoHeight.ToString(), ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            return true;
        }

        public override object Clone()
        {
            return new CircleCylinderMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is CircleCylinderMethod)
            {
                CircleCylinderMethod method = (CircleCylinderMethod)obj;
                // The height check uses a strict greater-than, so a difference of exactly 1e-05
                // still counts as equal. Any other mismatch returns -1, and 1 is never returned.
                if (Math.Abs(TheoHeight - method.TheoHeight) > 1e-05 ||
                    CircularType != method.CircularType ||
                    RefPoint != method.RefPoint ||
                    RefVector != method.RefVector)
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
