/*
 * Holds the settings for building a circle from a cylinder: circle type, reference point,
 * reference vector and theoretical height. Unlike the cone and sphere variants, all four values
 * are read and written whatever the circle type is. The height travels in the command's
 * TRACE_VALUE field. Clone uses the copy constructor, and CompareTo returns 0 only when all four
 * values match, with the height compared within MathHelper.MILLIMETER_FIVE_DIGITS.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CircleCylinderMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Default value is <see cref="ConstructedCircleCircularTypeEnum.HEIGHT"/>
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleCylinderRefVectorTypeEnum.CYLINDER_VECTOR"/>
        /// </summary>
        private ConstructedCircleCylinderRefVectorTypeEnum refVector = ConstructedCircleCylinderRefVectorTypeEnum.CYLINDER_VECTOR;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleCylinderRefPointTypeEnum.CYLINDER_START"/>
        /// </summary>
        private ConstructedCircleCylinderRefPointTypeEnum refPoint = ConstructedCircleCylinderRefPointTypeEnum.CYLINDER_START;
        /// <summary>
        /// Theo height to fit circle to cylinder.
        /// </summary>
        private double theoHeight;

        #endregion

        #region Properties

        public ConstructedCircleCircularTypeEnum CircularType
        {
            get { return circularType; }
            set { circularType = value; }
        }

        public ConstructedCircleCylinderRefPointTypeEnum RefPoint
        {
            get { return refPoint; }
            set { refPoint = value; }
        }

        public ConstructedCircleCylinderRefVectorTypeEnum RefVector
        {
            get { return refVector; }
            set { refVector = value; }
        }

        /// <summary>
        /// Stored in the command's TRACE_VALUE field rather than in a separate height field.
        /// </summary>
        public double TheoHeight
        {
            get { return theoHeight; }
            set { theoHeight = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Starts as HEIGHT, CYLINDER_START, CYLINDER_VECTOR and a height of 0.
        /// </summary>
        public CircleCylinderMethod()
        {
        }

        /// <summary>
        /// Copies all four values; they are enums and a double, so the copy and the source hold
        /// independent values.
        /// </summary>
        public CircleCylinderMethod(CircleCylinderMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TheoHeight = method.TheoHeight;
        }

        #endregion

        #region BaseMethod override functions
        /// <summary>
        /// CIRC_TYPE is read back into CircularType, matching what toPcdmisCommand writes.
        /// A height that fails to parse becomes 0.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            // F_LOCATION and AXIS are read even when the circle type is not HEIGHT.
            RefPoint = (ConstructedCircleCylinderRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.F_LOCATION, 0);
            RefVector = (ConstructedCircleCylinderRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0), out theoHeight);
            return true;
        }

        /// <summary>
        /// Writes the type, point, vector and height on every call, whatever the type is, and
        /// always returns true.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.F_LOCATION, 0);
            cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.AXIS, 0);
            // Uses current-culture formatting, which matches the double.TryParse call in
            // fromPcdmisCommand.
            cmd.PutText(TheoHeight.ToString(), ENUM_FIELD_TYPES.TRACE_VALUE, 0);
            return true;
        }

        public override object Clone()
        {
            return new CircleCylinderMethod(this);
        }
        /// <summary>
        /// A single differing field gives -1. The height test uses &gt;, so a difference exactly
        /// equal to the constant still counts as a match. For example, heights of 10.0 and 10.0
        /// with the same type but a different RefPoint give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CircleCylinderMethod)
            {
                CircleCylinderMethod method = obj as CircleCylinderMethod;
                if (Math.Abs(TheoHeight - method.TheoHeight) > MathHelper.MILLIMETER_FIVE_DIGITS ||
                    CircularType != method.CircularType ||
                    RefPoint != method.RefPoint ||
                    RefVector != method.RefVector)
                    return -1;
                return 0;
            }
            return -1;
        }
        #endregion
    }
}
