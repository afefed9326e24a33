/*
 * Holds one best-fit math type for a 3D feature and copies it to and from the command's
 * BF_MATH_TYPE toggle. Clone copies the value, and CompareTo returns 0 only for another instance
 * of this class with the same type.
 */
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Best-fit mathematics for a cylinder, cone or sphere (a 3D feature).
    /// </summary>
    public class CylinderConeSphereBestFitMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Default value is <see cref="BesifitMathTypeEnum.LEAST_SQR"/>.
        /// </summary>
        private BesifitMathTypeEnum bestFitMathType = BesifitMathTypeEnum.LEAST_SQR;

        #endregion

        #region Properties

        /// <summary>
        /// Cast directly from the toggle index, so the enum numbering has to line up with the
        /// command's toggle order.
        /// </summary>
        public BesifitMathTypeEnum BestFitMathType
        {
            get { return bestFitMathType; }
            set { bestFitMathType = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Starts at LEAST_SQR.
        /// </summary>
        public CylinderConeSphereBestFitMethod()
        {
        }

        public CylinderConeSphereBestFitMethod(CylinderConeSphereBestFitMethod method)
        {
            BestFitMathType = method.BestFitMathType;
        }

        #endregion

        #region BaseMethod override functions

        /// <summary>
        /// Whatever integer the toggle returns is stored after the cast without a range check; the
        /// method always returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            BestFitMathType = (BesifitMathTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)BestFitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new CylinderConeSphereBestFitMethod(this);
        }

        /// <summary>
        /// Returns -1 for a different type or for any object that is not this class.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CylinderConeSphereBestFitMethod)
            {
                CylinderConeSphereBestFitMethod method = obj as CylinderConeSphereBestFitMethod;
                if (BestFitMathType != method.BestFitMathType)
                    return -1;
                return 0;
            }
            return -1;
        }

        #endregion
    }
}
