/*
 * Both conversions return their input for every currency unit, so only the label depends on the
 * unit: Dollar gives "$", and every other unit gives "€".
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class CurrencyUnitConverter
{
    public static double Convert(double unconverted, CurrencyUnits toUnit)
    {
        switch (toUnit)
        {
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, CurrencyUnits fromUnit)
    {
        switch (fromUnit)
        {
            default:
                return converted;
        }
    }

    public static string GetIdentifier(CurrencyUnits unit)
    {
        switch (unit)
        {
            // Dollar is the only case listed; the default gives the euro sign.
            case CurrencyUnits.Dollar:
                return "$";
            case CurrencyUnits.Euro:
                return "€";
            default:
                return "€";
        }
    }
}
