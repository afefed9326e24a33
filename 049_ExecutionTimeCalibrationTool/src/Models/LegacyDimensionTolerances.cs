/*
 * Holds the axis selection and the plus, minus and nominal tolerance values of a legacy dimension.
 * Clone copies all four into a new instance, and CompareTo returns 0 only when all four match and
 * -1 otherwise.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class LegacyDimensionTolerances :ILegacyDimensionTolerances,ICloneable,IComparable
    {
        /// <summary>
        /// Defaults to "ALL"; LegacyDimension overwrites it from the command's AXIS text.
        /// </summary>
        private string axes = "ALL";
        private double plus;
        private double minus;
        private double nominal;

        #region _______________________________Properties_______________________________
        public string Axes { get => axes; set => axes = value; }
        public double Plus { get => plus; set => plus = value; }
        public double Minus { get => minus; set => minus = value; }
        public double Nominal { get => nominal; set => nominal = value; }
        #endregion
        #region _______________________________Functions_______________________________
        public LegacyDimensionTolerances()
        {
            axes = "ALL";
            plus = 0.0;
            minus = 0.0;
        }
        /// <summary>
        /// Leaves nominal at 0.0 from the field default, as the parameterless constructor also
        /// does.
        /// </summary>
        public LegacyDimensionTolerances(string _axes, double _plus, double _minus)
        {
            axes = _axes;
            plus = _plus;
            minus = _minus;
        }

        public LegacyDimensionTolerances(string _axes, double _plus, double _minus, double _nominal)
        {
            axes = _axes;
            plus = _plus;
            minus = _minus;
            nominal = _nominal;
        }
        public object Clone()
        {
            return new LegacyDimensionTolerances(this.axes, this.plus, this.minus, this.nominal);
        }

        public int CompareTo(object obj)
        {
            if (obj is LegacyDimensionTolerances)
            {
                LegacyDimensionTolerances tolerance = obj as LegacyDimensionTolerances;

                // Axes compare as exact, case-sensitive strings, while the three numbers may
                // differ by up to 0.00001; for example, plus values 0.05 and 0.050008 still match.
                if (this.axes != tolerance.axes ||
                    Math.Abs(this.plus - tolerance.plus) > 0.00001 ||
                    Math.Abs(this.minus - tolerance.minus) > 0.00001 ||
                    Math.Abs(this.nominal - tolerance.nominal) > 0.00001
                )
                {
                    return -1;
                }
                else
                    return 0;
            }
            else
                return -1;
        }
        #endregion
    }
}
