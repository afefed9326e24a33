/*
 * Holds an angular acceleration as a raw number in radians per second squared. Value converts it
 * through AngularAccelerationUnitConverter to the unit of the attached or global unit system.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class AngularAcceleration : BaseUnitValue
{
    public AngularAcceleration(double rawValue)
        : base(rawValue)
    {
    }

    public AngularAcceleration(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => AngularAccelerationUnitConverter.Convert(_rawValue, Units.AngularAccelerationUnit);
        set => _rawValue = AngularAccelerationUnitConverter.ConvertBack(value, Units.AngularAccelerationUnit);
    }

    public override string Unit => AngularAccelerationUnitConverter.GetIdentifier(Units.AngularAccelerationUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; for example, a raw π read with
    /// DegreePerSecondSquare gives 180.
    /// </summary>
    public double this[AngularAccelerationUnits unit]
    {
        get => AngularAccelerationUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = AngularAccelerationUnitConverter.ConvertBack(value, unit);
    }
}
