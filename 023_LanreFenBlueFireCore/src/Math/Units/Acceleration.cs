using System;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Units;

/// <summary>
/// Represents an acceleration whose unit is one of the <b><see cref="AccelerationUnits"/></b>.
/// </summary>
public class Acceleration : BaseUnitValue
{
    /// <summary>
    /// With no system given, the unit system falls back to the global default.
    /// </summary>
    public Acceleration(double rawValue)
        : base(rawValue)
    {
    }

    /// <summary>
    /// A system given here fixes the display unit for this instance only.
    /// </summary>
    public Acceleration(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    /// <summary>
    /// The value represented in the acceleration unit of the <see cref="BaseUnitValue.Units"/> system.
    /// </summary>
    public override double Value
    {
        // Reading and writing both use the same current unit, so setting Value and then reading it
        // back gives the same number, up to rounding.
        get => AccelerationUnitConverter.Convert(_rawValue, Units.AccelerationUnit);
        set => _rawValue = AccelerationUnitConverter.ConvertBack(value, Units.AccelerationUnit);
    }

    public override string Unit => AccelerationUnitConverter.GetIdentifier(Units.AccelerationUnit);

    /// <summary>
    /// Returns the value of the unconverted <see cref="BaseUnitValue.RawValue"/> of the <see cref="Acceleration "/> in the given <paramref name="unit"/>.
    /// The value type is a <see cref="double"/>.
    /// </summary>
    /// <param name="unit">The Unit to which the returned <see cref="double"/> is converted.</param>
    public double this[AccelerationUnits unit]
    {
        // The indexer ignores the unit system and converts straight to or from the unit given as
        // the key.
        get => AccelerationUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = AccelerationUnitConverter.ConvertBack(value, unit);
    }
}
