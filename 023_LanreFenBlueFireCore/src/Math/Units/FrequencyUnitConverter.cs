/*
 * Both conversions return their input for every unit, and the label is always "[1/s]", so the unit
 * argument changes nothing.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class FrequencyUnitConverter
{
    public static double Convert(double unconverted, FrequencyUnits toUnit)
    {
        switch (toUnit)
        {
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, FrequencyUnits fromUnit)
    {
        switch (fromUnit)
        {
            default:
                return converted;
        }
    }

    public static string GetIdentifier(FrequencyUnits unit)
    {
        return "[1/s]";
    }
}
