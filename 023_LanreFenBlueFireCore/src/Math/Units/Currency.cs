/*
 * Holds a monetary amount. Value and the indexer read the raw number back unchanged, because
 * CurrencyUnitConverter applies no factor; only the Unit label follows the currency unit of the
 * attached or global unit system.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public class Currency : BaseUnitValue
{
    public Currency(double rawValue)
        : base(rawValue)
    {
    }

    public Currency(double rawValue, IUnitSystem units)
        : base(rawValue, units)
    {
    }

    public override double Value
    {
        get => CurrencyUnitConverter.Convert(_rawValue, Units.CurrencyUnit);
        set => _rawValue = CurrencyUnitConverter.ConvertBack(value, Units.CurrencyUnit);
    }

    public override string Unit => CurrencyUnitConverter.GetIdentifier(Units.CurrencyUnit);

    /// <summary>
    /// Any currency unit returns the raw number as it is; no exchange rate is applied.
    /// </summary>
    public double this[CurrencyUnits unit]
    {
        get => CurrencyUnitConverter.Convert(_rawValue, unit);
        set => _rawValue = CurrencyUnitConverter.ConvertBack(value, unit);
    }
}
