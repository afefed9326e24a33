/*
 * Converts linear elasticity between millimetres per newton-metre, the raw unit, and metres or
 * inches per newton-metre. Only the length part is scaled, by the same factors LengthUnitConverter
 * uses for metres and inches. Unlisted units are treated as millimetres per newton-metre by both
 * conversions and by the label.
 */
using System;

namespace LanreFen.BlueFire.Core.Math.Units;

public static class LinearElasticityUnitConverter
{
    public static double Convert(double unconverted, LinearElasticityUnits toUnit)
    {
        switch (toUnit)
        {
            case LinearElasticityUnits.MillimeterPerNewtonMeter:
                return unconverted;
            case LinearElasticityUnits.MeterPerNewtonMeter:
                return unconverted / 1000;
            // Example: a raw 12.7 mm/Nm reads as 0.5 in/Nm.
            case LinearElasticityUnits.InchPerNewtonMeter:
                return unconverted / 25.4;
            default:
                return unconverted;
        }
    }

    public static double ConvertBack(double converted, LinearElasticityUnits fromUnit)
    {
        switch (fromUnit)
        {
            case LinearElasticityUnits.MillimeterPerNewtonMeter:
                return converted;
            // Inverse of the metre case: 0.002 m/Nm is stored as 2 mm/Nm.
            case LinearElasticityUnits.MeterPerNewtonMeter:
                return converted * 1000;
            case LinearElasticityUnits.InchPerNewtonMeter:
                return converted * 25.4;
            default:
                return converted;
        }
    }

    public static string GetIdentifier(LinearElasticityUnits unit)
    {
        switch (unit)
        {
            case LinearElasticityUnits.MillimeterPerNewtonMeter:
                return "[mm/Nm]";
            case LinearElasticityUnits.MeterPerNewtonMeter:
                return "[m/Nm]";
            case LinearElasticityUnits.InchPerNewtonMeter:
                return "[in/Nm]";
            default:
                return "[mm/Nm]";
        }
    }
}
