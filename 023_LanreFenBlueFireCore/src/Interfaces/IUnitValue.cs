/*
 * Value with a raw double, a settable Value and a unit string.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IUnitValue
    {
        double RawValue { get; }

        double Value { get; set; }

        string Unit { get; }
    }
}
