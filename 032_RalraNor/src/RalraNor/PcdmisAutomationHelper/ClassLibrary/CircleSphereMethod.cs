/*
 * Holds the settings for building a circle from a sphere: circle type, reference point, reference
 * vector and theoretical height. fromPcdmisCommand always reads the type and the vector, but reads
 * the point and the height only in HEIGHT mode. toPcdmisCommand writes all four on every call.
 * Clone uses the copy constructor. CompareTo requires the same type and vector, and in HEIGHT mode
 * also the same point and a height within MathHelper.MILLIMETER_FIVE_DIGITS.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CircleSphereMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Default value is <see cref="ConstructedCircleCircularTypeEnum.HEIGHT"/>
        /// </summary>
        private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleSphereRefVectorTypeEnum.SPHERE_VECTOR"/>
        /// </summary>
        private ConstructedCircleSphereRefVectorTypeEnum refVector = ConstructedCircleSphereRefVectorTypeEnum.SPHERE_VECTOR;
        /// <summary>
        /// Default value is <see cref="ConstructedCircleSphereRefPointTypeEnum.SPHERE_CENTROID"/>
        /// </summary>
        private ConstructedCircleSphereRefPointTypeEnum refPoint = ConstructedCircleSphereRefPointTypeEnum.SPHERE_CENTROID;
        /// <summary>
        /// Theo height (if <see cref="CircularType"/> is <see cref="ConstructedCircleCircularTypeEnum.HEIGHT"/>).
        /// </summary>
        private double theoHeight;

        #endregion

        #region Properties

        public ConstructedCircleCircularTypeEnum CircularType
        {
            get { return circularType; }
            set { circularType = value; }
        }

        public ConstructedCircleSphereRefPointTypeEnum RefPoint
        {
            get { return refPoint; }
            set { refPoint = value; }
        }

        public ConstructedCircleSphereRefVectorTypeEnum RefVector
        {
            get { return refVector; }
            set { refVector = value; }
        }

        /// <summary>
        /// Travels in the THEO_HEIGHT field; it is read only in HEIGHT mode but written in every
        /// mode.
        /// </summary>
        public double TheoHeight
        {
            get { return theoHeight; }
            set { theoHeight = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Starts as HEIGHT, SPHERE_CENTROID, SPHERE_VECTOR and a height of 0.
        /// </summary>
        public CircleSphereMethod()
        {
        }

        public CircleSphereMethod(CircleSphereMethod method)
        {
            CircularType = method.CircularType;
            RefPoint = method.RefPoint;
            RefVector = method.RefVector;
            TheoHeight = method.TheoHeight;
        }

        #endregion

        #region BaseMethod override functions
        /// <summary>
        /// Outside HEIGHT mode, RefPoint and theoHeight keep their previous values. In HEIGHT mode,
        /// height text that fails to parse sets theoHeight to 0. The method always returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.CIRC_TYPE, 0);
            RefVector = (ConstructedCircleSphereRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                RefPoint = (ConstructedCircleSphereRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.F_LOCATION, 0);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_HEIGHT, 0), out theoHeight);
            }
            return true;
        }

        /// <summary>
        /// Writes the point and the height even when the type is not HEIGHT, using the values the
        /// object currently holds.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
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

        /// <summary>
        /// Outside HEIGHT mode, the height and the point are ignored. For example, two non-HEIGHT
        /// objects with the same vector and heights of 3.0 and 8.0 give 0. In HEIGHT mode the
        /// strict &lt; makes a difference exactly equal to the constant a mismatch.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CircleSphereMethod)
            {
                CircleSphereMethod method = obj as CircleSphereMethod;
                if (CircularType == method.CircularType && RefVector == method.RefVector)
                {
                    if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
                    {
                        if (Math.Abs(TheoHeight - method.TheoHeight) < MathHelper.MILLIMETER_FIVE_DIGITS && RefPoint == method.RefPoint)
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
