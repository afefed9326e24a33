/*
 * Holds a duration as a raw number in seconds. Value follows the time unit of the attached or
 * global unit system through TimeUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units
{
    [Serializable]
    public class Time : BaseUnitValue
    {
        public Time(double rawValue)
            : base(rawValue)
        {
        }

        public Time(double rawValue, IUnitSystem units)
            : base(rawValue, units)
        {
        }

        public override double Value
        {
            get => TimeUnitConverter.Convert(_rawValue, Units.TimeUnit);
            set => _rawValue = TimeUnitConverter.ConvertBack(value, Units.TimeUnit);
        }

        public override string Unit => TimeUnitConverter.GetIdentifier(Units.TimeUnit);

        /// <summary>
        /// Works in an explicit unit and ignores the unit system; writing 2 with Hour stores 7200.
        /// </summary>
        public double this[TimeUnits unit]
        {
            get => TimeUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = TimeUnitConverter.ConvertBack(value, unit);
        }
    }
}
