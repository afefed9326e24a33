/*
 * Holds a length as a raw number in millimetres. Value follows the length unit of the attached or
 * global unit system through LengthUnitConverter.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units
{
    [Serializable]
    public class Length : BaseUnitValue
    {
        public Length(double rawValue)
            : base(rawValue)
        {
        }

        public Length(double rawValue, IUnitSystem units)
            : base(rawValue, units)
        {
        }

        public override double Value
        {
            get => LengthUnitConverter.Convert(_rawValue, Units.LengthUnit);
            set => _rawValue = LengthUnitConverter.ConvertBack(value, Units.LengthUnit);
        }

        public override string Unit => LengthUnitConverter.GetIdentifier(Units.LengthUnit);

        /// <summary>
        /// Works in an explicit unit and ignores the unit system; for example, a raw 25.4 read with
        /// Inch gives 1.
        /// </summary>
        public double this[LengthUnits unit]
        {
            get => LengthUnitConverter.Convert(_rawValue, unit);
            set => _rawValue = LengthUnitConverter.ConvertBack(value, unit);
        }
    }
}
