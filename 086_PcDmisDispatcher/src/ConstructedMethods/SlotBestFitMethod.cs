/*
 * Stores one TwoDThreeDTypeEnum value for a slot best fit and moves it to and from the
 * FT_BESTFIT_TYPE toggle of a PC-DMIS command, with copy and equality support.
 */
using PCDLRN;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedMethods
{
    /// <summary>
    /// Slot Best Fit 方法
    /// </summary>
    public class SlotBestFitMethod : BaseMethod
    {
        TwoDThreeDTypeEnum twoDThreeDType;

        public TwoDThreeDTypeEnum TwoDThreeDType
        {
            get { return twoDThreeDType; }
            set { twoDThreeDType = value; }
        }

        public SlotBestFitMethod() { }

        public SlotBestFitMethod(SlotBestFitMethod method)
        {
            this.TwoDThreeDType = method.TwoDThreeDType;
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The toggle index is cast directly to the enum, so the enum's numeric values must
            // match the toggle positions. ToPcdmisCommand casts back to int for the same reason.
            this.TwoDThreeDType = (TwoDThreeDTypeEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FT_BESTFIT_TYPE, 0);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)this.TwoDThreeDType, PCDLRN.ENUM_FIELD_TYPES.FT_BESTFIT_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new SlotBestFitMethod(this);
        }


        /// <summary>
        /// Returns 0 only for another SlotBestFitMethod with the same type value, and -1 otherwise.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is SlotBestFitMethod)
            {
                SlotBestFitMethod compareobj = obj as SlotBestFitMethod;
                if (this.TwoDThreeDType != compareobj.TwoDThreeDType)
                {
                    return -1;
                }

                return 0;

            }
            return -1;
        }
    }
}
