/*
 * Identifies one per-axis setting, such as its nominal or a tolerance.
 */
namespace DimensionSharedViews.Models
{
    public enum AxisProperty
    {
        IsReported,
        Name,
        Nominal,
        PlusTol,
        MinusTol,
        IsUpdateNominalToFeature
    }
}
