/*
 * Explicit values run from one to three, so a default-initialized field holds zero, matching no
 * member.
 */
namespace CalypsoConverter.Models
{
    public enum ConeTypeEnum
    {
        DIAMETER = 1, HEIGHT = 2, SPHERE = 3
    }
}
