/*
 * Holds the settings for a translated plane: a method type and a standard-deviation multiple. They
 * move through the command's METHOD_TYPE toggle and its DEV_THRESHOLD text field. Both values are
 * always read and written, but CompareTo checks the multiple only when the type is
 * STANDARD_DEVIATION. Clone goes through the copy constructor.
 */
using PCDLRN;
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class PlaneTranslatedMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Default value is <see cref="ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION"/>
        /// </summary>
        private ConstructedPlaneTranslatedMethodTypeEnum methodType = ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION;
        /// <summary>
        /// The origin plane translated this amount (when <see cref="ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION"/>).
        /// </summary>
        private double standardDeviationMultiple;

        #endregion

        #region Properties

        /// <summary>
        /// Get or set the <see cref="ConstructedPlaneTranslatedMethodTypeEnum"/>.
        /// </summary>
        public ConstructedPlaneTranslatedMethodTypeEnum MethodType
        {
            get { return methodType; }
            set { methodType = value; }
        }

        /// <summary>
        /// The plane will translate this much (if <see cref="methodType"/> is <see cref="ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION"/>).
        /// </summary>
        public double StandardDeviationMultiple
        {
            get { return standardDeviationMultiple; }
            set { standardDeviationMultiple = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Starts as STANDARD_DEVIATION with a multiple of 0.
        /// </summary>
        public PlaneTranslatedMethod()
        {
        }

        public PlaneTranslatedMethod(PlaneTranslatedMethod method)
        {
            MethodType = method.MethodType;
            StandardDeviationMultiple = method.StandardDeviationMultiple;
        }

        #endregion

        #region BaseMethod override functions

        /// <summary>
        /// DEV_THRESHOLD is read whatever the method type is; text that fails to parse sets the
        /// multiple to 0. The method always returns true.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            MethodType = (ConstructedPlaneTranslatedMethodTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.METHOD_TYPE, 0);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DEV_THRESHOLD, 0), out standardDeviationMultiple);
            return true;
        }

        /// <summary>
        /// Writes the multiple on every call, even when the type does not use it.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.SetToggleString((int)MethodType, ENUM_FIELD_TYPES.METHOD_TYPE, 0);
            cmd.PutText(StandardDeviationMultiple.ToString(), ENUM_FIELD_TYPES.DEV_THRESHOLD, 0);
            return true;
        }

        public override object Clone()
        {
            return new PlaneTranslatedMethod(this);
        }

        /// <summary>
        /// The types must match first. For two objects whose type is not STANDARD_DEVIATION,
        /// multiples of 1.0 and 2.5 still give 0. For two STANDARD_DEVIATION objects, multiples
        /// that differ by more than MILLIMETER_FIVE_DIGITS give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is PlaneTranslatedMethod)
            {
                PlaneTranslatedMethod method = obj as PlaneTranslatedMethod;
                if (MethodType != method.MethodType)
                    return -1;
                if (MethodType == ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION)
                {
                    if (Math.Abs(StandardDeviationMultiple - method.StandardDeviationMultiple) > MathHelper.MILLIMETER_FIVE_DIGITS)
                        return -1;
                }
                return 0;
            }
            return -1;
        }

        #endregion
    }
}
