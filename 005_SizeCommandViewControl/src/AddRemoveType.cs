/*
 * Two-valued enum telling whether an item is added or removed.
 */
namespace SizeCommandViewControl
{
    public enum AddRemoveType
    {
        Add,
        Remove
    }
}
