/*
 * Holds the settings for building a circle from a cone and copies them to and from a PCDLRN
 * Command. fromPcdmisCommand reads the circle type, the trace value with its expression, and the
 * reference ID; toPcdmisCommand writes the same fields back. The reference point and vector move
 * in either direction only when the circle type is HEIGHT, so in other modes they keep whatever
 * the object or command already held. Clone goes through the copy constructor. CompareTo returns 0
 * for settings that match within MathHelper.MILLIMETER_FIVE_DIGITS and -1 for anything else,
 * including objects of other types.
 */
using PCDLRN;
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Helper method to fit a circle to a cone. Both as a TRACE_VALUE or providing a HEIGHT.
    /// </summary>
    public class CircleConeMethod : BaseMethod
    {
        #region Members
        
        /// <summary>
        /// Default value is <see cref="ConstructedCircleCircularTypeEnum.HEIGHT"/>.
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleConeRefVectorTypeEnum.CONE_VECTOR"/>
        /// </summary>
        private ConstructedCircleConeRefVectorTypeEnum refVector = ConstructedCircleConeRefVectorTypeEnum.CONE_VECTOR;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleConeRefPointTypeEnum.CONE_VERTEX"/>
        /// </summary>
        private ConstructedCircleConeRefPointTypeEnum refPoint = ConstructedCircleConeRefPointTypeEnum.CONE_VERTEX;
        /// <summary>
        /// Height of the measured circle
        /// </summary>
        private double traceValue;

        #endregion

        #region Properties

        /// <summary>
        /// Decides whether RefPoint and RefVector take part in reading, writing and comparing,
        /// through the HEIGHT checks in the methods below.
        /// </summary>
        public ConstructedCircleCircularTypeEnum CircularType
        {
            get { return circularType; }
            set { circularType = value; }
        }

        public ConstructedCircleConeRefPointTypeEnum RefPoint
        {
            get { return refPoint; }
            set { refPoint = value; }
        }

        public ConstructedCircleConeRefVectorTypeEnum RefVector
        {
            get { return refVector; }
            set { refVector = value; }
        }

        public double TraceValue
        {
            get { return traceValue; }
            set { traceValue = value; }
        }

        /// <summary>
        /// Text of the command's ID field, read and written unchanged; CompareTo does not look at
        /// it.
        /// </summary>
        public string RefId { get; set; }

        /// <summary>
        /// When non-empty, toPcdmisCommand sets this as the TRACE_VALUE expression after the plain
        /// number has been written to the same field; when null or empty, only the number is
        /// written.
        /// </summary>
        public string TraceValueExpression { get; set; }

        #endregion

        /// <summary>
        /// Leaves the field defaults in place: HEIGHT, CONE_VERTEX, CONE_VECTOR, a trace value of 0
        /// and null RefId and TraceValueExpression.
        /// </summary>
        public CircleConeMethod()
        {

        }

        /// <summary>
        /// Copy constructor used by Clone. It copies the type, reference enums, trace
        /// value, RefId and TraceValueExpression.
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

        #region BaseMethod override functions

        /// <summary>
        /// Toggle values are cast straight to the enums, so each enum's numbering has to match the
        /// command's toggle order. If the trace text fails to parse, for example when it is empty,
        /// traceValue becomes 0, but the expression is still read. The method always returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0), out traceValue);
            TraceValueExpression = cmd.GetExpression(ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            // Outside HEIGHT mode, RefPoint and RefVector are not read and keep their previous
            // values.
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                RefPoint = (ConstructedCircleConeRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.F_LOCATION, 0);
                RefVector = (ConstructedCircleConeRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            }
            RefId = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            return true;
        }

        /// <summary>
        /// Writes the ID first, then the circle type, then the trace value, so the type toggle is
        /// already set when the HEIGHT-only fields are written.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(RefId, ENUM_FIELD_TYPES.ID, 0);
            cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            // double.ToString here and double.TryParse in fromPcdmisCommand both use the current
            // culture, so the text reads back correctly under the same culture settings.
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
        /// <summary>
        /// Only 0 or -1 is returned, so the result means match or no match rather than an order.
        /// For example, two non-HEIGHT objects that both have a trace value of 12.5 but different
        /// RefPoint values give 0, while two HEIGHT objects that differ only in RefVector give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CircleConeMethod)
            {
                CircleConeMethod method = obj as CircleConeMethod;
                // The strict < means a difference exactly equal to the constant counts as a
                // mismatch.
                if (Math.Abs(TraceValue - method.TraceValue) < MathHelper.MILLIMETER_FIVE_DIGITS &&
                    CircularType == method.CircularType)
                {
                    if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
                    {
                        if (RefPoint == method.RefPoint && RefVector == method.RefVector)
                            return 0;
                        return -1;
                    }
                    return 0;
                }
                return -1;
            }
            return -1;
        }
        #endregion

    }
}
