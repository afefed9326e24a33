using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Data.Motion
{
    /// <summary>
    /// Defines the rotation motion behavior.
    /// </summary>
    public interface IRotationMotion
    {
        /// <summary> Converts the values between internal and external representation of the rotation motion.</summary>
        /// <param name="internalValues">The values in internal format.</param>
        /// <param name="externalValues">The values in external format</param>
        /// <param name="units">The current unit system.</param>
        /// <returns>The converted values to the defined format method.</returns>
        RotationPosition Convert(RotationPosition internalValues, RotationPosition externalValues, IUnitSystem units);
    }
}
