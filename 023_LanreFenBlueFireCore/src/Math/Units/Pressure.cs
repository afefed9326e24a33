/*
 * Holds a pressure. Value and the indexer return the raw number unchanged, because
 * PressureUnitConverter applies no factor; the system's pressure unit has no effect on the number.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Pressure : BaseUnitValue
{
    public Pressure(double rawValue)
        : base(rawValue)
    {
    }

    public Pressure(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => PressureUnitConverter.Convert(_rawValue, Units.PressureUnit);
        set => _rawValue = PressureUnitConverter.ConvertBack(value, Units.PressureUnit);
    }

    public override string Unit => PressureUnitConverter.GetIdentifier(Units.PressureUnit);

    /// <summary>
    /// Every unit gives the same number as the raw value.
    /// </summary>
    public double this[PressureUnits unit]
    {
        get => PressureUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = PressureUnitConverter.ConvertBack(value, unit);
    }
}
