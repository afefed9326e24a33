/*
 * Holds a ratio as a raw fraction. Value follows the percentage unit of the attached or global
 * unit system through PercentageUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Percentage : BaseUnitValue
{
    public Percentage(double rawValue)
        : base(rawValue)
    {
    }

    public Percentage(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => PercentageUnitConverter.Convert(_rawValue, Units.PercentageUnit);
        set => _rawValue = PercentageUnitConverter.ConvertBack(value, Units.PercentageUnit);
    }

    public override string Unit => PercentageUnitConverter.GetIdentifier(Units.PercentageUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; for example, a raw 0.25 read with
    /// Percent gives 25.
    /// </summary>
    public double this[PercentageUnits unit]
    {
        get => PercentageUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = PercentageUnitConverter.ConvertBack(value, unit);
    }
}
