/*
 * Values start at one, so zero, the default, is not a named member.
 */
namespace CalypsoConverter.Models
{
    public enum CoordinateTypeEnum
    {
        CARTESIAN = 1, POLAR = 2
    }
}
