/*
 * Picks a unit converter from the joint's type: rotational values go through the angle converter
 * and linear ones through the length converter, each reading the unit system's current setting on
 * every call. Convert and UnitIdentifier make the same choice, so a converted value and its label
 * agree.
 */
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Math.Units;

namespace LanreFen.BlueFire.Core.Extensions
{
    /// <summary>
    /// Joint values are stored in radians (rotational) and millimetres (linear); these give them in
    /// the unit system's angle or length unit.
    /// </summary>
    public static class JointTypeExtensions
    {
        public static double Convert(this JointType jointType, double value)
        {
            switch (jointType)
            {
                case JointType.Rotational:
                    return AngleUnitConverter.Convert(value, UnitSystem.Units.AngleUnit);
                case JointType.Linear:
                    return LengthUnitConverter.Convert(value, UnitSystem.Units.LengthUnit);
                // Any other joint type is returned unchanged, as no unit applies to it.
                default:
                    return value;
            }
        }

        public static string UnitIdentifier(this JointType jointType)
        {
            switch (jointType)
            {
                case JointType.Rotational:
                    return AngleUnitConverter.GetIdentifier(UnitSystem.Units.AngleUnit);
                case JointType.Linear:
                    return LengthUnitConverter.GetIdentifier(UnitSystem.Units.LengthUnit);
                default:
                    // Other joint types get an empty label, matching Convert's pass-through.
                    return string.Empty;
            }
        }
    }
}
