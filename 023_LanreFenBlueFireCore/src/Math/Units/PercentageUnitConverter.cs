/*
 * Converts ratios between the raw fraction and percent, and gives their labels. Percent scales the
 * number by 100 in Convert and by 1/100 in ConvertBack; NoUnit and unlisted units return it
 * unchanged.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class PercentageUnitConverter
{
    public static double Convert(double unconverted, PercentageUnits toUnit)
    {
        switch (toUnit)
        {
            case PercentageUnits.NoUnit:
                return unconverted;
            case PercentageUnits.Percent:
                // Example: a raw 0.075 reads as 7.5 %.
                return unconverted * 100;
            default:
                return unconverted;
        }
    }
    
    public static double ConvertBack(double converted, PercentageUnits fromUnit)
    {
        switch (fromUnit)
        {
            case PercentageUnits.NoUnit:
                return converted;
            case PercentageUnits.Percent:
                return converted / 100;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(PercentageUnits unit)
    {
        switch (unit)
        {
            // NoUnit is the only case that gets "[-]"; every other unit gets "[%]".
            case PercentageUnits.NoUnit:
                return "[-]";
            default:
                return "[%]";
        }
    }
}
