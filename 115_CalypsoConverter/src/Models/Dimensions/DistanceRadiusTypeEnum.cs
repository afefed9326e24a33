/*
 * Values run from one to three explicitly, so the zero default matches none of them.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum DistanceRadiusTypeEnum
    {
        NO_RADIUS = 1, ADD_RADIUS = 2, SUB_RADIUS = 3
    }
}
