/*
 * Exposes a parameter's text value as a double in the current culture and marks the strategy
 * modified on every set; it has no ConvertUnits flag.
 */
using System;
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class DoubleParameterNoConversion : DisplayParameter
    {
        public double Value
        {
            get => Convert.ToDouble(_data.Value);
            set
            {
                _data.Value = value.ToString();
                SetStrategyIsModified();
            }
        }

        public DoubleParameterNoConversion(ParameterData data)
            : base(data)
        {
        }
    }
}
