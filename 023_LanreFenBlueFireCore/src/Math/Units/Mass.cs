/*
 * Holds a mass as a raw number in kilograms. Value follows the mass unit of the attached or global
 * unit system through MassUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Mass : BaseUnitValue
{
    public Mass(double rawValue)
        : base(rawValue)
    {
    }

    public Mass(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => MassUnitConverter.Convert(_rawValue, Units.MassUnit);
        set => _rawValue = MassUnitConverter.ConvertBack(value, Units.MassUnit);
    }

    public override string Unit => MassUnitConverter.GetIdentifier(Units.MassUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; writing 500 with Gramm stores 0.5.
    /// </summary>
    public double this[MassUnits unit]
    {
        get => MassUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = MassUnitConverter.ConvertBack(value, unit);
    }
}
