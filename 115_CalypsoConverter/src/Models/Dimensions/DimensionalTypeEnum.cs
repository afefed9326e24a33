/*
 * TwoDimensional is one and ThreeDimensional is two, leaving the default zero unnamed.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum DimensionalTypeEnum
    {
        TwoDimensional = 1, ThreeDimensional = 2
    }
}
