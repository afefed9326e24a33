/*
 * Converts forces between newtons, the raw unit, and milli-, kilo- and meganewtons, using powers
 * of ten, and gives their labels. Convert multiplies or divides the raw number by that power, and
 * ConvertBack does the opposite operation. Unlisted units are treated as newtons by all three
 * methods.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class ForceUnitConverter
{
    public static double Convert(double unconverted, ForceUnits toUnit)
    {
        switch (toUnit)
        {
            // Example: a raw 2.5 N reads as 2500 mN.
            case ForceUnits.MilliNewton:
                return unconverted * 1000;
            case ForceUnits.Newton:
                return unconverted;
            case ForceUnits.KiloNewton:
                return unconverted / 1000;
            // A raw 4,500,000 N reads as 4.5 MN.
            case ForceUnits.MegaNewton:
                return unconverted / 1000000;
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, ForceUnits fromUnit)
    {
        switch (fromUnit)
        {
            // Inverse of the millinewton case: 2500 mN is stored as 2.5 N.
            case ForceUnits.MilliNewton:
                return converted / 1000;
            case ForceUnits.Newton:
                return converted;
            case ForceUnits.KiloNewton:
                return converted * 1000;
            case ForceUnits.MegaNewton:
                return converted * 1000000;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(ForceUnits unit)
    {
        switch (unit)
        {
            case ForceUnits.MilliNewton:
                return "[mN]";
            case ForceUnits.Newton:
                return "[N]";
            case ForceUnits.KiloNewton:
                return "[kN]";
            case ForceUnits.MegaNewton:
                return "[MN]";
            default:
                return "[N]";
        }
    }
}
