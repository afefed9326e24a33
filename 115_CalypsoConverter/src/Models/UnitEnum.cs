/*
 * Unit enumeration where INCH is zero, so INCH is the default.
 */
namespace CalypsoConverter.Models
{
    public enum UnitEnum
    {
        INCH, MM
    }
}
