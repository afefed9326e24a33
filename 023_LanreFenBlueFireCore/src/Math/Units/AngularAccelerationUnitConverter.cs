/*
 * Converts angular accelerations between radians per second squared, the raw unit, and degrees per
 * second squared, using π and 180 directly. Every unit other than RadianPerSecondSquare is handled
 * as degrees by all three methods.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class AngularAccelerationUnitConverter
{
    public static double Convert(double unconverted, AngularAccelerationUnits toUnit)
    {
        switch (toUnit)
        {
            case AngularAccelerationUnits.RadianPerSecondSquare:
                return unconverted;
            case AngularAccelerationUnits.DegreePerSecondSquare:
                // Example: a raw π/2 rad/s² gives π/2 × 180 / π = 90 °/s².
                return unconverted * (180) / System.Math.PI;
            default:
                return unconverted * (180) / System.Math.PI;
        }
    }

    public static double ConvertBack(double converted, AngularAccelerationUnits fromUnit)
    {
        switch (fromUnit)
        {
            case AngularAccelerationUnits.RadianPerSecondSquare:
                return converted;
            case AngularAccelerationUnits.DegreePerSecondSquare:
                // Inverse of the forward factor; writing 90 °/s² stores π/2 as the raw value.
                return converted * System.Math.PI / 180;
            default:
                return converted * System.Math.PI / 180;
        }
    }

    public static string GetIdentifier(AngularAccelerationUnits unit)
    {
        switch (unit)
        {
            case AngularAccelerationUnits.RadianPerSecondSquare:
                return "[rad/s²]";
            case AngularAccelerationUnits.DegreePerSecondSquare:
                return "[°/s²]";
            default:
                return "[°/s²]";
        }
    }
}
