/*
 * Dimensionless value: Value is the raw number itself and the label is always "[-]". A unit system
 * passed to the second constructor is stored but never changes the result.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace LanreFen.BlueFire.Core.Math.Units
{
    [Serializable]

    public class NoUnitValue : BaseUnitValue
    {
        public NoUnitValue(double rawValue)
            : base(rawValue)
        {
        }
        public NoUnitValue(double rawValue, IUnitSystem units)
            : base(rawValue, units)
        {
        }

        public override double Value
        {
            get => _rawValue;
            set => _rawValue = (value);
        }

        public override string Unit => "[-]";
    }
}
