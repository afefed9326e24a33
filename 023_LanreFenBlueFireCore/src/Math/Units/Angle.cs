/*
 * Holds an angle as a raw number in radians, the unit AngleUnitConverter leaves unchanged. Value
 * reads and writes in the angle unit of the attached unit system, or of the global one when none
 * was given.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units
{
    [Serializable]
    public class Angle : BaseUnitValue
    {
        public Angle(double rawValue)
            : base(rawValue)
        {
        }

        public Angle(double rawValue, IUnitSystem system)
            : base(rawValue, system)
        {
        }

        public override double Value  
        {
            get => AngleUnitConverter.Convert(_rawValue, Units.AngleUnit);
            set => _rawValue = AngleUnitConverter.ConvertBack(value, Units.AngleUnit);
        }

        public override string Unit => AngleUnitConverter.GetIdentifier(Units.AngleUnit);

        /// <summary>
        /// Works in an explicit unit and ignores any unit system; for example, writing 180 with
        /// Degree stores 180 × BfMath.D2RFactor.
        /// </summary>
        public double this[AngleUnits unit]
        {
            get => AngleUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = AngleUnitConverter.ConvertBack(value, unit);
        }
    }
}
