/*
 * Holds the 2D/3D type choice of a slot best fit method. It moves the value between the
 * TWO_D_THREE_D_TYPE toggle field of a PCDLRN command and the TwoDThreeDTypeEnum property.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Utilities;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models
{
    public class SlotBestFitMethod : BaseMethod
    {
        private TwoDThreeDTypeEnum twoDThreeDType;
        public TwoDThreeDTypeEnum TwoDThreeDType
        {
            get { return twoDThreeDType; }
            set { twoDThreeDType = value; }
        }

        public SlotBestFitMethod() : base() { }

        public SlotBestFitMethod(SlotBestFitMethod method) : base()
        {
            TwoDThreeDType = method.TwoDThreeDType;
        }


        public override bool fromPcdmisCommand(Command cmd)
        {
            // The command's field value is cast straight to the enum, so a value with no matching
            // member is kept as a bare number.
            TwoDThreeDType = (TwoDThreeDTypeEnum)cmd[ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE, 0];
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // The enum goes back as its integer value, the reverse of the cast in
            // fromPcdmisCommand.
            cmd.SetToggleString((int)TwoDThreeDType, ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE, 0);
            return true;
        }


        public override object Clone()
        {
            return new SlotBestFitMethod(this);

        }
        public override int CompareTo(object obj)
        {
            if (obj is SlotBestFitMethod)
            {
                SlotBestFitMethod value = obj as SlotBestFitMethod;

                // Only the type is compared: a match gives 0, and anything else gives -1.
                if (TwoDThreeDType != value.TwoDThreeDType)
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
