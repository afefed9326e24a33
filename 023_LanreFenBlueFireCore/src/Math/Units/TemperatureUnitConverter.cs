/*
 * Converts temperatures between Celsius, the raw unit, and Fahrenheit or Kelvin, and gives their
 * labels. These conversions add an offset as well as scaling, so a difference between two
 * temperatures cannot be converted by the same factor as a single reading. Unlisted units are
 * treated as Celsius by all three methods.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class TemperatureUnitConverter
{
    public static double Convert(double unconverted, TemperatureUnits toUnit)
    {
        switch (toUnit)
        {
            case TemperatureUnits.Celsisus:
                return unconverted;
            case TemperatureUnits.Fahrenheit:
                // Example: a raw 100 °C gives 100 × 9 / 5 + 32 = 212.
                return (unconverted * 9.0 / 5.0) + 32;
            case TemperatureUnits.Kelvin:
                // The Kelvin case only shifts the value: a raw 0 °C gives 273.15.
                return unconverted + 273.15;
            default:
                return unconverted;
        }
    }
    
    
    public static double ConvertBack(double converted, TemperatureUnits fromUnit)
    {
        switch (fromUnit)
        {
            case TemperatureUnits.Celsisus:
                return converted;
            case TemperatureUnits.Fahrenheit:
                // Inverse of the Fahrenheit case: (212 − 32) × 5 / 9 gives 100 °C.
                return (converted - 32.0) * 5f / 9;
            case TemperatureUnits.Kelvin:
                return converted - 273.15;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(TemperatureUnits unit)
    {
        switch (unit)
        {
            case TemperatureUnits.Celsisus:
                return "[°C]";
            case TemperatureUnits.Fahrenheit:
                return "[°F]";
            case TemperatureUnits.Kelvin:
                return "[°K]";
            default:
                return "[°C]";
        }
    }
}
