/*
 * Holds an angular velocity as a raw number in radians per second. Value follows the angular
 * velocity unit of the attached or global unit system through AngularVelocityUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class AngularVelocity : BaseUnitValue
{
    public AngularVelocity(double rawValue)
        : base(rawValue)
    {
    }

    public AngularVelocity(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => AngularVelocityUnitConverter.Convert(_rawValue, Units.AngularVelocityUnit);
        set => _rawValue = AngularVelocityUnitConverter.ConvertBack(value, Units.AngularVelocityUnit);
    }

    public override string Unit => AngularVelocityUnitConverter.GetIdentifier(Units.AngularVelocityUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; writing 180 with DegreePerSecond
    /// stores π.
    /// </summary>
    public double this[AngularVelocityUnits unit]
    {
        get => AngularVelocityUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = AngularVelocityUnitConverter.ConvertBack(value, unit);
    }
}
