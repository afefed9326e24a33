/*
 * Holds a single best-fit math type for cylinder, cone or sphere constructions. The value is read
 * from and written to the command's best-fit mode toggle, and it stays LEAST_SQR until
 * FromPcdmisCommand runs. CompareTo returns 0 only when both instances have the same type, and -1
 * otherwise, including for other classes and null.
 */
using PCDLRN;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedMethods
{
    public class CylinderConeSphereBestFitMethod : BaseMethod
    {
        public BesifitMathTypeEnum BestFitMathType { get => bestFitMathType; set => bestFitMathType = value; }

        private BesifitMathTypeEnum bestFitMathType = BesifitMathTypeEnum.LEAST_SQR;

        public CylinderConeSphereBestFitMethod()
        {
        }

        public CylinderConeSphereBestFitMethod(CylinderConeSphereBestFitMethod method)
        {
            BestFitMathType = method.BestFitMathType;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // The toggle integer is cast to the enum without a range check. A value the enum does
            // not name is kept as an unnamed enum value and written back unchanged.
            BestFitMathType = (BesifitMathTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_BEST_FIT_MODE_FIELD_NUM, 0);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)BestFitMathType, ENUM_FIELD_TYPES.ENUM_BEST_FIT_MODE_FIELD_NUM, 0);
            return true;
        }

        public override object Clone()
        {
            return new CylinderConeSphereBestFitMethod(this);
        }

        public override int CompareTo(object? obj)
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
    }
}
