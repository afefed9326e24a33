/*
 * Each symbol maps to a fixed integer code, so a value can be cast to and from that code. X and
 * Blank use small values outside the hexadecimal range the other members share.
 */
namespace DimensionSharedViews.Models
{
    /// <summary>
    ///     Exact Measure Tolerance Symbols string to int code
    /// </summary>
    public enum ExectMeasureToleranceSymbolType
    {
        X = -2,
        Blank = 0,
        Angularity = 0x6627,
        Concentricity = 0x6628,
        Coaxiality = 0x6629,
        Flatness = 0x662B,
        Parallelism = 0x662E,
        Perpendicularity = 0x662F,
        SurfaceProfile = 0x6630,
        LineProfile = 0x6631,
        Circularity = 0x6632,
        TotalRunout = 0x6633,
        Straightness = 0x6634,
        Symmetry = 0x6635,
        Cylindricity = 0x6636,
        Position = 0x6637,
        CircularRunout = 0x6639,
    }
}
