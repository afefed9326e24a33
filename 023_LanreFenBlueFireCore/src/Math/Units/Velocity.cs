using System;
using System.Runtime.CompilerServices;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Units
{
    /// <summary>
    /// Represents a unit value containing a <see cref="double"/> defined in millimeter per second.
    /// </summary>
    [Serializable]
    public class Velocity : BaseUnitValue
    {
        public Velocity(double rawValue) : base(rawValue) { }
        public Velocity(double rawValue, IUnitSystem units) : base(rawValue, units) { }

        /// <summary>
        /// Gets or sets the underlying raw value in millimeter per second.
        /// </summary>
        public override double Value
        {
            // Each read converts with the unit system's current velocity unit, while _rawValue
            // stays in mm/s. The same object therefore reports a different Value after that unit
            // changes.
            get => VelocityUnitConverter.Convert(_rawValue, Units.VelocityUnit);
            set => _rawValue = VelocityUnitConverter.ConvertBack(value, Units.VelocityUnit);
        }

        /// <summary>
        /// Gets the identifier of the actual used linear unit.
        /// </summary>
        public override string Unit => VelocityUnitConverter.GetIdentifier(Units.VelocityUnit);

        /// <summary>
        /// Convert the internal value in millimeter per second to the given <see cref="VelocityUnits"/>.<br />
        /// This indexer does not modify the internal used unit system, and therefore does <b>ignore</b> any unit system preferences.<br />
        /// </summary>
        /// <param name="unit">The unit to convert to.</param>
        /// <returns>The converted value.</returns>
        public double this[VelocityUnits unit]
        {
            // This bypasses the unit system: this[VelocityUnits.MeterPerSecond] = 2 stores 2000
            // mm/s whatever unit is selected.
            get => VelocityUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = VelocityUnitConverter.ConvertBack(value, unit);
        }
    }
}
