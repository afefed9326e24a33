/*
 * Converts torsional elasticity between the raw base unit, radians per newton meter, and the units
 * a TorsionalElasticity can display, and supplies their bracketed labels. Degrees come from
 * multiplying radians by 180/π, and radians come back by multiplying by π/180. Any unit other than
 * the two listed is handled as degrees per newton meter in all three methods.
 */
using System;
using System.Runtime.CompilerServices;

namespace LanreFen.BlueFire.Core.Math.Units
{
    /// <summary>
    /// This class can be used to convert values from or to units of <see cref="TorsionalElasticity"/>. 
    /// By default the torsional elasticity is measured in °/Nm.
    /// </summary>
    public static class TorsionalElasticityUnitConverter
    {
        public static double Convert(double unconverted, TorsionalElasticityUnits toUnit)
        {
            switch (toUnit)
            {
                case TorsionalElasticityUnits.RadianPerNewtonMeter: return unconverted;
                // Example: a raw value of 0.01 rad/Nm times 180/π gives about 0.573 °/Nm, and
                // ConvertBack on 0.573 returns about 0.01.
                case TorsionalElasticityUnits.DegreePerNewtonMeter: return unconverted * 180.0 / System.Math.PI;
                default: return unconverted * 180.0 / System.Math.PI;
            }
        }

        public static double ConvertBack(double converted, TorsionalElasticityUnits fromUnit)
        {
            switch (fromUnit)
            {
                case TorsionalElasticityUnits.RadianPerNewtonMeter: return converted;
                case TorsionalElasticityUnits.DegreePerNewtonMeter: return converted * System.Math.PI / 180.0;
                default: return converted * System.Math.PI / 180.0;
            }
        }

        public static string GetIdentifier(TorsionalElasticityUnits unit)
        {
            switch (unit)
            {
                case TorsionalElasticityUnits.RadianPerNewtonMeter: return "[rad/Nm]";
                case TorsionalElasticityUnits.DegreePerNewtonMeter: return "[°/Nm]";
                default: return "[°/Nm]";
            }
        }
    }
}
