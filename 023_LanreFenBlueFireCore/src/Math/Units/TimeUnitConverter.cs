/*
 * Converts durations between seconds, the raw unit, and milliseconds, minutes and hours, and gives
 * their labels. Convert scales the raw seconds by 1000, 1/60 or 1/3600, and ConvertBack applies
 * the inverse. Unlisted units are treated as seconds by both conversions and by the label.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class TimeUnitConverter
{
    public static double Convert(double unconverted, TimeUnits toUnit)
    {
        switch (toUnit)
        {
            // Example: a raw 0.25 s reads as 250 ms.
            case TimeUnits.Millisecond:
                return unconverted * 1000;
            case TimeUnits.Second:
                return unconverted;
            case TimeUnits.Minute:
                // Example: a raw 90 s reads as 1.5 min.
                return unconverted / 60;
            case TimeUnits.Hour:
                // Example: a raw 5400 s reads as 1.5 h.
                return unconverted / 3600;
            default:
                return unconverted;
        }
    }
    
    
    public static double ConvertBack(double converted, TimeUnits fromUnit)
    {
        switch (fromUnit)
        {
            case TimeUnits.Millisecond:
                return converted / 1000;
            case TimeUnits.Second:
                return converted;
            case TimeUnits.Minute:
                // Inverse of the minute case: writing 1.5 min stores 90 s.
                return converted * 60;
            case TimeUnits.Hour:
                return converted * 3600;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(TimeUnits unit)
    {
        switch (unit)
        {
            case TimeUnits.Millisecond:
                return "[ms]";
            case TimeUnits.Second:
                return "[s]";
            case TimeUnits.Minute:
                return "[min]";
            case TimeUnits.Hour:
                return "[h]";
            default:
                return "[s]";
        }
    }
}
