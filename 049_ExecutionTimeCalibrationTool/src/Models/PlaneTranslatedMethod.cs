/*
 * Holds a translated-plane method type and a standard deviation multiple, copied to and from a
 * PCDLRN command through the METHOD_TYPE toggle and the DEV_THRESHOLD text. Clone works through
 * the copy constructor. CompareTo is an equality test in which the multiple counts only when the
 * method type is STANDARD_DEVIATION.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class PlaneTranslatedMethod : BaseMethod
    {
        private double standardDeviationMultiple;
        /// <summary>
        /// Stays STANDARD_DEVIATION until a command is read or the property is set.
        /// </summary>
        private ConstructedPlaneTranslatedMethodTypeEnum methodType = ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION;

        /// <summary>
        /// 方法类型
        /// </summary>
        public ConstructedPlaneTranslatedMethodTypeEnum MethodType
        {
            get { return methodType; }
            set { methodType = value; }
        }
        /// <summary>
        /// 标准偏差
        /// </summary>
        public double StandardDeviationMultiple
        {
            get { return standardDeviationMultiple; }
            set { standardDeviationMultiple = value; }
        }

        public PlaneTranslatedMethod() : base() { }

        public PlaneTranslatedMethod(PlaneTranslatedMethod method)
        {
            this.MethodType = method.MethodType;
            this.StandardDeviationMultiple = method.StandardDeviationMultiple;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The raw toggle value is cast to the enum and written back with the same integer, so
            // the enum's numbers must follow the command's toggle numbering.
            this.MethodType = (ConstructedPlaneTranslatedMethodTypeEnum)cmd[PCDLRN.ENUM_FIELD_TYPES.METHOD_TYPE, 0];
            // Text that does not parse leaves the multiple at 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DEV_THRESHOLD, 0),out standardDeviationMultiple);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)this.MethodType, PCDLRN.ENUM_FIELD_TYPES.METHOD_TYPE, 0);
            // The multiple is written even when the method type is not STANDARD_DEVIATION.
            cmd.PutText(this.StandardDeviationMultiple.ToString(), PCDLRN.ENUM_FIELD_TYPES.DEV_THRESHOLD, 0);
            return true;
        } 

        public override object Clone()
        {
            return new PlaneTranslatedMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if(obj is PlaneTranslatedMethod)
            {
               PlaneTranslatedMethod method = obj as PlaneTranslatedMethod;
                // Two methods of the same type other than STANDARD_DEVIATION, with multiples 1 and
                // 3, still return 0. Under STANDARD_DEVIATION, multiples 2.0 and 2.5 return -1.
                if(this.MethodType != method.MethodType
                    || (this.MethodType == ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION 
                    &&Math.Abs(this.StandardDeviationMultiple - method.StandardDeviationMultiple)  > 0.00001))
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
    }
}
