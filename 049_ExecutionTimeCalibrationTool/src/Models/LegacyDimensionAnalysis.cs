/*
 * Holds the textual and graphical analysis flags and the arrow multiplier of a legacy dimension.
 * Clone makes a value copy. CompareTo returns 0 only when both flags match and the multipliers
 * differ by at most 0.00001, and -1 otherwise.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class LegacyDimensionAnalysis:ILegacyDimensionAnalysis,ICloneable,IComparable
    {
        private bool textual;
        private bool graphical;
        /// <summary>
        /// Defaults to 10.0, which the parameterless constructor also sets; LegacyDimension writes
        /// it to the command as ARROW_MULTIPLIER text.
        /// </summary>
        private double multiplier = 10.0;

        #region _______________________________Properties_______________________________
        public bool Textual { get => textual; set => textual = value; }
        public bool Graphical { get => graphical; set => graphical = value; }
        public double Multiplier { get => multiplier; set => multiplier = value; }
        #endregion
        #region _______________________________Functions_______________________________
        public LegacyDimensionAnalysis()
        {
            textual = false;
            graphical = false;
            multiplier = 10.0;
        }

        public LegacyDimensionAnalysis(bool _textual, bool _grapgical, double _multiplier)
        {
            textual = _textual;
            graphical = _grapgical;
            multiplier = _multiplier;
        }

        public object Clone()
        {
            return new LegacyDimensionAnalysis(this.textual, this.graphical, this.multiplier);
        }

        public int CompareTo(object obj)
        {
            if (obj is LegacyDimensionAnalysis)
            {
                LegacyDimensionAnalysis analysis = obj as LegacyDimensionAnalysis;

                // For example, multipliers 10.0 and 10.000005 still count as equal, while 10.0 and
                // 10.0001 do not.
                if (this.textual != analysis.Textual ||
                    this.graphical != analysis.graphical ||
                    Math.Abs(this.multiplier - analysis.multiplier) > 0.00001)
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
