/*
 * Exposes a parameter's text value as a double in the current culture and marks the strategy
 * modified on each set; ConvertUnits reports data.Conversion and discards assignments.
 */
using System;
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class LinearDensityParameter : DisplayParameter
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

        public LinearDensityParameter(ParameterData data)
            : base(data)
        {
        }

        public bool ConvertUnits 
        { get { return _data.Conversion; } set { } }
    }
}
