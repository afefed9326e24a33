/*
 * Holds the method type and standard deviation multiple for a translated plane construction. They
 * are copied through the command's projection method toggle and confidence text field. The
 * multiple is always read and written, but CompareTo ignores it unless the type is
 * STANDARD_DEVIATION.
 */
using System.Globalization;

using PCDLRN;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class PlaneTranslatedMethod : BaseMethod
    {
        public ConstructedPlaneTranslatedMethodTypeEnum MethodType { get => methodType; set => methodType = value; }
        public double StandardDeviationMultiple { get => standardDeviationMultiple; set => standardDeviationMultiple = value; }

        /// <summary>
        /// The type defaults to STANDARD_DEVIATION and the multiple to 0 until a command is read.
        /// </summary>
        private ConstructedPlaneTranslatedMethodTypeEnum methodType = ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION;
        private double standardDeviationMultiple;

        public PlaneTranslatedMethod()
        {
        }

        public PlaneTranslatedMethod(PlaneTranslatedMethod method)
        {
            MethodType = method.MethodType;
            StandardDeviationMultiple = method.StandardDeviationMultiple;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            MethodType = (ConstructedPlaneTranslatedMethodTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_PROJ_METHOD_FIELD_NUM, 0);

            // The multiple is parsed whatever the method type is. Text that does not parse sets it
            // to 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_PROJ_CONFIDENCE, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out standardDeviationMultiple);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)MethodType, ENUM_FIELD_TYPES.ENUM_PROJ_METHOD_FIELD_NUM, 0);
            cmd.PutText(StandardDeviationMultiple.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_PROJ_CONFIDENCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new PlaneTranslatedMethod(this);
        }

        public override int CompareTo(object? obj)
        {
            if (obj is PlaneTranslatedMethod)
            {
                PlaneTranslatedMethod method = obj as PlaneTranslatedMethod;

                if (MethodType != method.MethodType)
                    return -1;

                // For example, two objects of another type with multiples 2 and 3 compare 0. Two
                // STANDARD_DEVIATION objects with the same values compare -1 unless epsilon is at
                // least 1.
                if (MethodType == ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION)
                {
                    if (Math.Abs(StandardDeviationMultiple - method.StandardDeviationMultiple) > epsilon)
                        return -1;
                }

                return 0;
            }

            return -1;
        }
    }
}
