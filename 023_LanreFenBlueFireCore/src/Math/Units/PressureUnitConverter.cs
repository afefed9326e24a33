/*
 * Both conversions return their input for every pressure unit, and the label is always "[N/m2]",
 * so the unit argument changes nothing.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class PressureUnitConverter
{
    public static double Convert(double unconverted, PressureUnits toUnit)
    {
        switch (toUnit)
        {
            default:
                return unconverted;
        }
    }
    
    public static double ConvertBack(double converted, PressureUnits fromUnit)
    {
        switch (fromUnit)
        {
            default:
                return converted;
        }
    }

    public static string GetIdentifier(PressureUnits unit)
    {
        return "[N/m2]";
    }
}
