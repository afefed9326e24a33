/*
 * Converts velocities between the raw base unit, millimeters per second, and the other
 * VelocityUnits, and supplies each unit's bracketed label. Convert divides by the size of the
 * target unit in mm/s and ConvertBack multiplies by it, so the two undo each other for every
 * listed unit. Unknown units are treated as mm/s by all three methods, so they pass through
 * unchanged and are labelled [mm/s].
 */
using System.Runtime.CompilerServices;

namespace LanreFen.BlueFire.Core.Math.Units
{
    public static class VelocityUnitConverter
    {
        public static double Convert(double unconverted, VelocityUnits toUnit)
        {
            switch (toUnit)
            {
                case VelocityUnits.MillimeterPerSecond: return unconverted;
                case VelocityUnits.MeterPerSecond: return unconverted / 1000.0;
                case VelocityUnits.InchPerSecond: return unconverted / 25.4;
                // One yard is 914.4 mm, so 1828.8 mm/s converts to 2 yd/s.
                case VelocityUnits.YardsPerSecond: return unconverted / 914.4;
                // Multiplying by 36/10000 is the same as multiplying by 0.0036, since 1 mm/s is
                // 0.001 m covered per 1/3600 h. Example: 1000 mm/s gives 3.6 km/h.
                case VelocityUnits.KilometerPerHour: return unconverted * 36.0 / 10000.0;
                default: return unconverted;
            }
        }

        public static double ConvertBack(double converted, VelocityUnits fromUnit)
        {
            switch (fromUnit)
            {
                case VelocityUnits.MillimeterPerSecond: return converted;
                case VelocityUnits.MeterPerSecond: return converted * 1000.0;
                case VelocityUnits.InchPerSecond: return converted * 25.4;
                case VelocityUnits.YardsPerSecond: return converted * 914.4;
                // Dividing by 0.0036 reverses the line above: 3.6 km/h gives back 1000 mm/s.
                case VelocityUnits.KilometerPerHour: return converted * 10000.0 / 36.0;
                default: return converted;
            }
        }

        public static string GetIdentifier(VelocityUnits unit)
        {
            switch (unit)
            {
                case VelocityUnits.MillimeterPerSecond: return "[mm/s]";
                case VelocityUnits.MeterPerSecond: return "[m/s]";
                case VelocityUnits.InchPerSecond: return "[in/s]";
                case VelocityUnits.YardsPerSecond: return "[yd/s]";
                case VelocityUnits.KilometerPerHour: return "[km/h]";
                default: return "[mm/s]";
            }
        }
    }
}
