/*
 * Kinds of dimension value to format, from measured and nominal to statistics and point count.
 */
namespace DimensionSharedViews.Models
{
    public enum DimensionInfoFormatType
    {
        Auto,
        Measured,
        Nominal,
        Tolerances,
        Deviation,
        MaxMin,
        OutTol,
        Mean,
        StdDev,
        NumberOfPoints
    }
}
