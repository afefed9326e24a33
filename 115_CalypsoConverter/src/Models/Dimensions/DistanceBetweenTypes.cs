/*
 * Three members, Center, Maximum and Minimum, with Center as zero and the default.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum DistanceBetweenTypes
    {
        Center, Maximum, Minimum
    }
}
