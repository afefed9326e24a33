/*
 * Holds a force as a raw number in newtons. Value converts it to the force unit of the attached or
 * global unit system through ForceUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Force : BaseUnitValue
{
    public Force(double rawValue)
        : base(rawValue)
    {
    }

    public Force(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }
    
    public override double Value
    {
        get => ForceUnitConverter.Convert(_rawValue, Units.ForceUnit);
        set => _rawValue = ForceUnitConverter.ConvertBack(value, Units.ForceUnit);
    }

    public override string Unit => ForceUnitConverter.GetIdentifier(Units.ForceUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; writing 3 with KiloNewton stores
    /// 3000.
    /// </summary>
    public double this[ForceUnits unit]
    {
        get => ForceUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = ForceUnitConverter.ConvertBack(value, unit);
    }
}
