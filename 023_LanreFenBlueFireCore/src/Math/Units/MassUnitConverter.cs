/*
 * Converts masses between kilograms, the raw unit, and grams, and gives their labels. Unlisted
 * units are handled as kilograms by both conversions and by the label.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class MassUnitConverter
{
    public static double Convert(double unconverted, MassUnits toUnit)
    {
        switch (toUnit)
        {
            // Example: a raw 0.25 kg reads as 250 g.
            case MassUnits.Gramm:
                return unconverted * 1000;
            case MassUnits.KiloGramm:
                return unconverted;
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, MassUnits fromUnit)
    {
        switch (fromUnit)
        {
            // Inverse of the gram case: 250 g is stored as 0.25 kg.
            case MassUnits.Gramm:
                return converted / 1000;
            case MassUnits.KiloGramm:
                return converted;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(MassUnits unit)
    {
        switch (unit)
        {
            case MassUnits.Gramm:
                return "[g]";
            case MassUnits.KiloGramm:
                return "[kg]";
            default:
                return "[kg]";
        }
    }
}
