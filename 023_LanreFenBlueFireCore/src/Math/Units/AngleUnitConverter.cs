/*
 * Converts angles between radians, the raw unit, and degrees, in double, float and sequence forms,
 * and gives their labels. Degrees multiply by BfMath.R2DFactor going out and by BfMath.D2RFactor
 * coming back, so a round trip returns its input only as far as those two factors are reciprocal.
 * Every unit other than Radian is handled as degrees, by all three kinds of method.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class AngleUnitConverter
{
    public static double Convert(double unconverted, AngleUnits toUnit)
    {
        switch (toUnit)
        {
            case AngleUnits.Radian:
                return unconverted;
            case AngleUnits.Degree:
                return unconverted * BfMath.R2DFactor;
            // Unlisted units fall through to degrees, so the label default further down is degrees
            // as well.
            default:
                return unconverted * BfMath.R2DFactor;
        }
    }

    public static float Convert(float unconverted, AngleUnits toUnit)
    {
        switch (toUnit)
        {
            case AngleUnits.Radian:
                return unconverted;
            case AngleUnits.Degree:
                // The product is cast back to float, so this result can be less precise than the
                // double overload.
                return (float)(unconverted * BfMath.R2DFactor);
            default:
                return (float)(unconverted * BfMath.R2DFactor);
        }
    }

    /// <summary>
    /// Select is deferred, so each element is converted only when the result is enumerated, and
    /// again on every enumeration; a null sequence makes Select throw ArgumentNullException.
    /// </summary>
    public static IEnumerable<float> Convert(IEnumerable<float> unconverted, AngleUnits toUnit)
    {
        return unconverted.Select(f => Convert(f, toUnit));
    }

    public static double ConvertBack(double converted, AngleUnits fromUnit)
    {
        switch (fromUnit)
        {
            case AngleUnits.Radian:
                return converted;
            case AngleUnits.Degree:
                return converted * BfMath.D2RFactor;
            default:
                return converted * BfMath.D2RFactor;
        }
    }

    public static float ConvertBack(float converted, AngleUnits fromUnit)
    {
        switch (fromUnit)
        {
            case AngleUnits.Radian:
                return converted;
            case AngleUnits.Degree:
                return (float)(converted * BfMath.D2RFactor);
            default:
                return (float)(converted * BfMath.D2RFactor);
        }
    }

    /// <summary>
    /// Same deferred projection as the forward sequence overload, here applying the float
    /// ConvertBack to each element.
    /// </summary>
    public static IEnumerable<float> ConvertBack(IEnumerable<float> converted, AngleUnits fromUnit)
    {
        return converted.Select(f => ConvertBack(f, fromUnit));
    }

    public static string GetIdentifier(AngleUnits unit)
    {
        switch (unit)
        {
            case AngleUnits.Radian:
                return "[rad]";
            case AngleUnits.Degree:
                return "[°]";
            default:
                return "[°]";
        }
    }
}
