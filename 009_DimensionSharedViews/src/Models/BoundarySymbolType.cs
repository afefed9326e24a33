namespace DimensionSharedViews.Models
{
    /// <summary>
    /// These values are passed through as numeric codes. NONE is 0, the default.
    /// </summary>
    public enum BoundarySymbolType
    {
        NONE = 0, // No symbol
        RFS = 9680,
        LMB = 9665,
        MMB = 9664,
        // Datum boundaries of ExactMeasureGdtView's and GeometricToleranceView's frame editors (distinct values, no glyph code).
        Intersectedplanes = 1,
        ProjectionZone = 2,
        Freestatezone = 3,
    }
}
