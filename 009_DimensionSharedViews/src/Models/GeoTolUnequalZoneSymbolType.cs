/*
 * Unequal-zone marker choices; None, at zero, is the default.
 */
namespace DimensionSharedViews.Models
{
    public enum GeoTolUnequalZoneSymbolType
    {
        None,
        UnequalZone,
        Dynamic
    }
}
