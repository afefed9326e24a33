using System;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Units
{
    /// <summary>
    /// Represents a unit value containing the torsional elasticity of a component, defined in radians per newton meter.
    /// </summary>
    [Serializable]
    public class TorsionalElasticity : BaseUnitValue
    {
        public TorsionalElasticity(double rawValue) : base(rawValue) { }
        public TorsionalElasticity(double rawValue, IUnitSystem units) : base(rawValue, units) { }

        /// <summary>
        /// Gets or sets the underlying raw value in radians per Newton meter.
        /// </summary>
        public override double Value
        {
            // Each read goes through the unit system's current torsional unit. Changing that unit
            // therefore changes Value without touching _rawValue.
            get => TorsionalElasticityUnitConverter.Convert(_rawValue, Units.TorsionalElasticityUnit);
            set => _rawValue = TorsionalElasticityUnitConverter.ConvertBack(value, Units.TorsionalElasticityUnit);
        }

        /// <summary>
        /// Gets the identifier of the actual used torsional unit.
        /// </summary>
        public override string Unit => TorsionalElasticityUnitConverter.GetIdentifier(Units.TorsionalElasticityUnit);

        /// <summary>
        /// Convert the internal value in radians per Newton meter to the given <see cref="TorsionalElasticityUnits"/>.<br />
        /// This indexer does not modify the internal used unit system, and therefore does <b>ignore</b> any unit system preferences.<br />
        /// </summary>
        /// <param name="unit">The unit to convert to.</param>
        /// <returns>The converted value.</returns>
        public double this[TorsionalElasticityUnits unit]
        {
            // Only the given unit is used, and the unit system is neither read nor changed.
            // Setting 180 with DegreePerNewtonMeter stores π.
            get => TorsionalElasticityUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = TorsionalElasticityUnitConverter.ConvertBack(value, unit);
        }
    }
}
