/*
 * Filter settings whose constructor defaults are no filter, an outlier multiple of 3.0 and a UPR
 * of 50.
 */
using WAIToolkit.MathTools;

namespace CalypsoConverter.Models.Features
{
    public class Filter
    {
        public Filter() 
        {
            OutlierMultiple = 3.0;
            FilterType = FilterTypeEnum.None;
            UPR = 50;
        }
        public double OutlierMultiple { get; set; }

        public FilterTypeEnum FilterType { get; set; }

        public double UPR { get; set; }
    }
}
