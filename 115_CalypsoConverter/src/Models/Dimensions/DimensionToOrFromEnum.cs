/*
 * Two-member enumeration, TO then FROM, numbered zero and one by default.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum DimensionToOrFromEnum
    {
        TO, FROM
    }
}
