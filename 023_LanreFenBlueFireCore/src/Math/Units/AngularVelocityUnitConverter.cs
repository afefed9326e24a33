/*
 * Converts angular velocities between radians per second, the raw unit, and degrees per second,
 * using the factor 180/π. Every unit other than RadianPerSecond is handled as degrees by the
 * conversions and by the label.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class AngularVelocityUnitConverter
{
    public static double Convert(double unconverted, AngularVelocityUnits toUnit)
    {
        switch (toUnit)
        {
            case AngularVelocityUnits.RadianPerSecond:
                return unconverted;
            case AngularVelocityUnits.DegreePerSecond:
                // Example: a raw 2π rad/s, one full turn each second, gives 360 °/s.
                return unconverted * (180) / System.Math.PI;
            default:
                return unconverted * (180) / System.Math.PI;
        }
    }

    public static double ConvertBack(double converted, AngularVelocityUnits fromUnit)
    {
        switch (fromUnit)
        {
            case AngularVelocityUnits.RadianPerSecond:
                return converted;
            case AngularVelocityUnits.DegreePerSecond:
                // Inverse of the forward conversion, so 360 °/s is stored as 2π.
                return converted * System.Math.PI / 180;
            default:
                return converted * System.Math.PI / 180;
        }
    }

    public static string GetIdentifier(AngularVelocityUnits unit)
    {
        switch (unit)
        {
            case AngularVelocityUnits.RadianPerSecond:
                return "[rad/s]";
            case AngularVelocityUnits.DegreePerSecond:
                return "[°/s]";
            default:
                return "[°/s]";
        }
    }
}
