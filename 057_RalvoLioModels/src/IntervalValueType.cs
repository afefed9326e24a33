/*
 * Marks a value as Inclusive or Exclusive; Inclusive is the default zero value.
 */
namespace RalvoLio.Models
{
    public enum IntervalValueType
    {
        Inclusive, 
        Exclusive
    }
}
