namespace DimensionSharedViews.Models
{
    /// <summary>
    /// These are best-fit choices. NoFit is first and therefore the default value 0.
    /// </summary>
    public enum BestFitAlgorithmType
    {
        NoFit,
        LeastSqr,
        VectorLstSqr,
        MinMax,
        VectorMinMax,
        Optimized,
        // The fallback value of ExactMeasureGdtView's algorithm converter.
        BestFit,
    }
}
