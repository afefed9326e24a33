/*
 * Two members, TwoD as zero and the default, ThreeD as one.
 */
namespace CalypsoConverter.Models
{
    public enum TwoDThreeDEnum
    {
        TwoD, ThreeD
    }
}
