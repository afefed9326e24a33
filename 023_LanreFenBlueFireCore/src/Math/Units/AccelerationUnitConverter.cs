/*
 * Converts accelerations between the raw stored number and display units, and gives a bracketed
 * label for each unit. Convert turns the raw value into the requested unit with one fixed factor
 * per unit, and ConvertBack applies the inverse factor. Writing through ConvertBack and reading
 * through Convert with the same unit therefore returns the written number, up to floating-point
 * rounding.
 */
namespace LanreFen.BlueFire.Core.Math.Units;

public static class AccelerationUnitConverter
{
    public static double Convert(double unconverted, AccelerationUnits toUnit)
    {
        switch (toUnit)
        {
            // This identity case shows that raw values are millimetres per second squared;
            // unlisted units also fall to identity in the default.
            case AccelerationUnits.MillimeterPerSecondSquare:
                return unconverted;
            case AccelerationUnits.MeterPerSecondSquare:
                return unconverted / 1000;
            case AccelerationUnits.InchPerSecondSquare:
                return unconverted / 25.4;
            case AccelerationUnits.YardsPerSecondSquare:
                return unconverted / 914.4;
            // One mm/s² is 12.96 km/h², because 1 mm is 1e-6 km and 1 s² is 1/12,960,000 h²; for
            // example, a raw 100 reads as 1296.
            case AccelerationUnits.KilometersPerHourSquare:
                return unconverted * 1296 / 100;
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, AccelerationUnits fromUnit)
    {
        switch (fromUnit)
        {
            case AccelerationUnits.MillimeterPerSecondSquare:
                return converted;
            case AccelerationUnits.MeterPerSecondSquare:
                return converted * 1000;
            case AccelerationUnits.InchPerSecondSquare:
                return converted * 25.4;
            case AccelerationUnits.YardsPerSecondSquare:
                return converted * 914.4;
            case AccelerationUnits.KilometersPerHourSquare:
                return converted * 100 / 1296;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(AccelerationUnits unit)
    {
        switch (unit)
        {
            case AccelerationUnits.MillimeterPerSecondSquare:
                return "[mm/s²]";
            case AccelerationUnits.MeterPerSecondSquare:
                return "[m/s²]";
            case AccelerationUnits.InchPerSecondSquare:
                return "[in/s²]";
            case AccelerationUnits.YardsPerSecondSquare:
                return "[yd/s²]";
            case AccelerationUnits.KilometersPerHourSquare:
                return "[km/h²]";
            // Unlisted units get the millimetre label, which matches the identity default in both
            // conversions.
            default:
                return "[mm/s²]";
        }
    }
}
