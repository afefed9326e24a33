/*
 * Four pattern kinds, None being zero, then Rotation and the two linear variants.
 */
namespace CalypsoConverter.Models
{
    public enum PatternType
    {
        None, Rotation, Linear1D, Linear2D
    }
}
