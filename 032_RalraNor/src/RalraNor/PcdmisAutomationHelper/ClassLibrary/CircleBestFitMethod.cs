/*
 * Extends BestFitMethod with one more setting, the best-fit math type, kept in the command's
 * BF_MATH_TYPE toggle and handled after the base class's own fields; Clone goes through the copy
 * constructor, and CompareTo needs both base members and math type to match.
 */
using System;

using PCDLRN;

using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CircleBestFitMethod : BestFitMethod
    {
        /// <summary>
        /// LEAST_SQR unless a command or a copied method supplies another value.
        /// </summary>
        BesifitMathTypeEnum bestFitMathType = BesifitMathTypeEnum.LEAST_SQR;

        public BesifitMathTypeEnum BestFitMathType
        {
            get { return bestFitMathType; }
            set { bestFitMathType = value; }
        }

        public CircleBestFitMethod() { }

        public CircleBestFitMethod(CircleBestFitMethod method)
            : base(method)
        {
            BestFitMathType = method.BestFitMathType;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            base.fromPcdmisCommand(cmd);

            // The base result is ignored, so this returns true even if the base read fails; the
            // toggle integer is cast straight to the enum.
            BestFitMathType = (BesifitMathTypeEnum)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0));

            return (true);
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            base.toPcdmisCommand(ref cmd);

            cmd.SetToggleString((int)BestFitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);

            return (true);
        }

        public override object Clone()
        {
            return new CircleBestFitMethod(this);
        }

        /// <summary>
        /// Returns 0 only for another CircleBestFitMethod equal in base members and math type, and
        /// -1 in every other case, never a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is CircleBestFitMethod)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }

                CircleBestFitMethod other = obj as CircleBestFitMethod;

                if (this.BestFitMathType != other.BestFitMathType)
                {
                    return -1;
                }

                return 0;
            }
            else
            {
                return -1;
            }
        }
    }
}
