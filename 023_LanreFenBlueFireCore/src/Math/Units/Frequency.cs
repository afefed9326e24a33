/*
 * Holds a frequency. Value and the indexer return the raw number unchanged, because
 * FrequencyUnitConverter applies no factor for any unit; the system's frequency unit only selects
 * the label.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Frequency : BaseUnitValue
{
    public Frequency(double rawValue)
        : base(rawValue)
    {
    }

    public Frequency(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }
    
    public override double Value
    {
        get => FrequencyUnitConverter.Convert(_rawValue, Units.FrequencyUnit);
        set => _rawValue = FrequencyUnitConverter.ConvertBack(value, Units.FrequencyUnit);
    }

    public override string Unit => FrequencyUnitConverter.GetIdentifier(Units.FrequencyUnit);

    /// <summary>
    /// Every unit gives the same number as the raw value.
    /// </summary>
    public double this[FrequencyUnits unit]
    {
        get => FrequencyUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = FrequencyUnitConverter.ConvertBack(value, unit);
    }
}
