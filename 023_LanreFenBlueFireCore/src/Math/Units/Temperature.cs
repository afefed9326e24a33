/*
 * Holds a temperature as a raw number in Celsius. Value follows the temperature unit of the
 * attached or global unit system through TemperatureUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units
{
    [Serializable]

    public class Temperature : BaseUnitValue
    {
        public Temperature(double rawValue)
            : base(rawValue)
        {
        }

        public Temperature(double rawValue, IUnitSystem units)
            : base(rawValue, units)
        {
        }

        public override double Value
        {
            get => TemperatureUnitConverter.Convert(_rawValue, Units.TemperatureUnit);
            set => _rawValue = TemperatureUnitConverter.ConvertBack(value, Units.TemperatureUnit);
        }

        public override string Unit => TemperatureUnitConverter.GetIdentifier(Units.TemperatureUnit);

        /// <summary>
        /// Works in an explicit unit and ignores the unit system; writing 212 with Fahrenheit
        /// stores 100.
        /// </summary>
        public double this[TemperatureUnits unit]
        {
            get => TemperatureUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = TemperatureUnitConverter.ConvertBack(value, unit);
        }
    }
}
