/*
 * Two alignment action values, Bestfit2D and BestfitUser, numbered from zero.
 */
namespace CalypsoConverter.Models
{
    public enum AlignmentActionType
    {
        Bestfit2D,
        BestfitUser
    }
}
