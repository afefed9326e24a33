/*
 * Exposes a parameter's text value as a double, parsed and printed in the current culture, and
 * marks the strategy modified on each set; ConvertUnits reflects data.Conversion and ignores
 * writes.
 */
using System;
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class DoubleParameter : DisplayParameter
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

        public DoubleParameter(ParameterData data)
            : base(data)
        {
        }

        public bool ConvertUnits 
        { get { return _data.Conversion; } set { } }
    }
}
