/*
 * Enumeration whose first member, none, takes the default value zero, followed by three others.
 */
namespace CalypsoConverter.Models
{
    public enum ConeAdditionResultType
    {
        none, diameterAtElement, diameterAtL, positionAtD
    }
}
