/*
 * Holds one measured value for an axis, with optional numeric upper and lower tolerances, optional
 * upper and lower specification limits, and three string fields that sit alongside the value and
 * the two tolerances. The copy constructor duplicates every property of another instance.
 */
using System;

namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Contains a dimensional measurement along axes.
    /// </summary>
    public class AxisInfo
    {
        public AxisType AxisType
        {
            get;
            set;
        }

        /// <summary>
        /// Value of measurement along this axis.
        /// </summary>
        public Double value { get; set; }

        /// <summary>
        /// Null means no tolerance was given, unlike value, which always holds a number.
        /// </summary>
        public Double? uppertol { get; set; }

        public Double? lowertol { get; set; }

        public string valueExpr { get; set; }

        public string uppertolExpr { get; set; }

        public string lowertolExpr { get; set; }

        public Double? UpperSpecificationLimit { get; set; }

        public Double? LowerSpecificationLimit { get; set; }

        public AxisInfo()
        {
        }

        /// <summary>
        /// Copies each property one by one and throws NullReferenceException when info is null. The
        /// strings are shared by reference, which is harmless because .NET strings are immutable.
        /// </summary>
        public AxisInfo(AxisInfo info)
        {
            this.AxisType = info.AxisType;
            value = info.value;
            uppertol = info.uppertol;
            lowertol = info.lowertol;
            valueExpr = info.valueExpr;
            uppertolExpr = info.uppertolExpr;
            lowertolExpr = info.lowertolExpr;
            UpperSpecificationLimit = info.UpperSpecificationLimit;
            LowerSpecificationLimit = info.LowerSpecificationLimit;
        }
    }
}
