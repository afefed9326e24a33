/*
 * Converts lengths between millimetres, the raw unit, and micrometres, centimetres, metres, inches
 * and yards, and gives their labels. Convert scales the raw millimetres by a fixed factor for each
 * unit, and ConvertBack applies the inverse. Unlisted units are treated as millimetres by both
 * conversions and by the label.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class LengthUnitConverter
{
    public static double Convert(double unconverted, LengthUnits toUnit)
    {
        switch (toUnit)
        {
            // Example: a raw 0.5 mm reads as 500 μm.
            case LengthUnits.Micrometer:
                return unconverted * 1000;
            case LengthUnits.Millimeter:
                return unconverted;
            case LengthUnits.Centimeter:
                return unconverted / 10;
            case LengthUnits.Meter:
                return unconverted / 1000;
            // 25.4 mm make one inch; a raw 50.8 mm reads as 2 in.
            case LengthUnits.Inch:
                return unconverted / 25.4;
            // 914.4 mm is 36 × 25.4, one yard; a raw 1828.8 mm reads as 2 yd.
            case LengthUnits.Yards:
                return unconverted / 914.4;
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, LengthUnits fromUnit)
    {
        switch (fromUnit)
        {
            case LengthUnits.Micrometer:
                return converted / 1000;
            case LengthUnits.Millimeter:
                return converted;
            case LengthUnits.Centimeter:
                return converted * 10;
            case LengthUnits.Meter:
                return converted * 1000;
            // Inverse of the inch case: writing 2 in stores 50.8 mm.
            case LengthUnits.Inch:
                return converted * 25.4;
            case LengthUnits.Yards:
                return converted * 914.4;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(LengthUnits unit)
    {
        switch (unit)
        {
            case LengthUnits.Micrometer:
                return "[μm]";
            case LengthUnits.Millimeter:
                return "[mm]";
            case LengthUnits.Centimeter:
                return "[cm]";
            case LengthUnits.Meter:
                return "[m]";
            case LengthUnits.Inch:
                return "[in]";
            case LengthUnits.Yards:
                return "[yd]";
            default:
                return "[mm]";
        }
    }
}
