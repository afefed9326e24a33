/*
 * Explicit values run from one to four, so no member maps to the default zero.
 */
namespace CalypsoConverter.Models
{
    public enum ConeCircleRefTypeEnum
    {
        ConeVertex=1, ConeStart=2, ConeEnd=3, Origin=4
    }
}
