/*
 * Holds a slot's 2D or 3D best-fit choice and copies it to and from the command's
 * TWO_D_THREE_D_TYPE toggle. Clone copies the value, and CompareTo returns 0 only for another
 * instance with the same choice.
 */
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class SlotBestFitMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Has no initializer, so a new object holds the enum's zero value until the value is set
        /// or read.
        /// </summary>
        private TwoDThreeDTypeEnum twoDThreeDType;

        #endregion

        #region Properties

        public TwoDThreeDTypeEnum TwoDThreeDType
        {
            get { return twoDThreeDType; }
            set { twoDThreeDType = value; }
        }

        #endregion

        #region Constructors

        public SlotBestFitMethod()
        {
        }

        public SlotBestFitMethod(SlotBestFitMethod method)
        {
            TwoDThreeDType = method.TwoDThreeDType;
        }

        #endregion

        #region BaseMethod override functions

        /// <summary>
        /// The toggle integer is cast straight to the enum, so the enum's numbering has to follow
        /// the toggle order; the method always returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            TwoDThreeDType = (TwoDThreeDTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)TwoDThreeDType, ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new SlotBestFitMethod(this);
        }

        /// <summary>
        /// Returns -1 for a different choice or for any object that is not a SlotBestFitMethod.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is SlotBestFitMethod)
            {
                SlotBestFitMethod method = obj as SlotBestFitMethod;
                if (TwoDThreeDType != method.TwoDThreeDType)
                    return -1;
                return 0;
            }
            return -1;
        }

        #endregion
    }
}
