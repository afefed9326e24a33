/*
 * Two-member enumeration where In is zero and therefore the default.
 */
namespace CalypsoConverter.Models
{
    public enum InOut
    {
        In, Out
    }
}
