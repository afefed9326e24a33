/*
 * Holds a linear elasticity as a raw number in millimetres per newton-metre. Value follows the
 * elasticity unit of the attached or global unit system through LinearElasticityUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class LinearElasticity : BaseUnitValue
{
    public LinearElasticity(double rawValue)
        : base(rawValue)
    {
    }

    public LinearElasticity(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => LinearElasticityUnitConverter.Convert(_rawValue, Units.LinearElasticityUnit);
        set => _rawValue = LinearElasticityUnitConverter.ConvertBack(value, Units.LinearElasticityUnit);
    }

    public override string Unit => LinearElasticityUnitConverter.GetIdentifier(Units.LinearElasticityUnit);

    /// <summary>
    /// Works in an explicit unit and ignores the unit system; writing 1 with MeterPerNewtonMeter
    /// stores 1000.
    /// </summary>
    public double this[LinearElasticityUnits unit]
    {
        get => LinearElasticityUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = LinearElasticityUnitConverter.ConvertBack(value, unit);
    }
}
