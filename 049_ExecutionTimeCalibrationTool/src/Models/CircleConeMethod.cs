/*
 * Maps one cone-based constructed circle between a PC-DMIS Command and plain fields, so it can be
 * cloned and compared without the command. fromPcdmisCommand reads the circular type, trace value,
 * its expression and the ID, and reads the reference point and vector only when the type is
 * HEIGHT. toPcdmisCommand writes the same fields back under the same condition. Clone goes through
 * the copy constructor, and CompareTo reports only equal (0) or not equal (-1).
 */
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class CircleConeMethod : BaseMethod
    {
        public ConstructedCircleCircularTypeEnum CircularType
        {
            get => circularType;
            set => circularType = value;
        }

        public ConstructedCircleConeRefPointTypeEnum RefPoint
        {
            get => refPoint;
            set => refPoint = value;
        }

        public ConstructedCircleConeRefVectorTypeEnum RefVector
        {
            get => refVector;
            set => refVector = value;
        }

        public double TraceValue
        {
            get => traceValue;
            set => traceValue = value;
        }

        public string RefId { get; set; }
        public string TraceValueExpression { get; set; }

        /// <summary>
        /// These are the defaults until fromPcdmisCommand runs or a setter is called; for a
        /// non-HEIGHT command the reference point and vector are never read, so these values stay.
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        private ConstructedCircleConeRefVectorTypeEnum refVector = ConstructedCircleConeRefVectorTypeEnum.CONE_VECTOR;
        private ConstructedCircleConeRefPointTypeEnum refPoint = ConstructedCircleConeRefPointTypeEnum.CONE_VERTEX;
        private double traceValue = 0.0;

        public CircleConeMethod()
            : base()
        {
        }

        /// <summary>
        /// The copy carries RefId and TraceValueExpression, so a clone written back with
        /// toPcdmisCommand keeps the ID and the expression.
        /// </summary>
        public CircleConeMethod(CircleConeMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TraceValue = method.TraceValue;
            RefId = method.RefId;
            TraceValueExpression = method.TraceValueExpression;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd[ENUM_FIELD_TYPES.CIRC_TYPE, 0];
            // TryParse sets traceValue to 0 when the text is not a number, so an unparsable value
            // reads as 0 while the expression below is still captured.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0), out traceValue);
            TraceValueExpression = cmd.GetExpression(ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            // Reference point and vector apply only to HEIGHT circles; for any other type the
            // properties keep whatever they held before.
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                RefPoint = (ConstructedCircleConeRefPointTypeEnum)cmd[ENUM_FIELD_TYPES.F_LOCATION, 0];
                RefVector = (ConstructedCircleConeRefVectorTypeEnum)cmd[ENUM_FIELD_TYPES.AXIS, 0];
            }
            RefId = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(RefId, ENUM_FIELD_TYPES.ID, 0);
            cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.CIRC_TYPE, 0);

            // The plain number is always written, and the expression only when one was read or
            // set, so a circle without an expression carries just the number.
            cmd.PutText(TraceValue.ToString(), ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            if (!string.IsNullOrEmpty(TraceValueExpression))
            {
                cmd.SetExpression(TraceValueExpression, ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            }
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.F_LOCATION, 0);
                cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.AXIS, 0);
            }
            return true;
        }

        public override object Clone()
        {
            return new CircleConeMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is CircleConeMethod)
            {
                CircleConeMethod method = (CircleConeMethod)obj;
                // Trace values within 1e-05 count as equal: 2.000003 against 2.000010 differ by
                // 7e-06 and match. RefId and TraceValueExpression are not compared, and no case
                // returns 1, so the result works only as an equality test.
                if (Math.Abs(TraceValue - method.TraceValue) < 1e-05 && CircularType == method.CircularType)
                {
                    if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
                    {
                        if (RefPoint == method.RefPoint && RefVector == method.RefVector)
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
