/*
 * Exposes a parameter's text value as an int; non-numeric text throws FormatException on read, and
 * each set marks the strategy modified.
 */
using System;
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class IntParameter : DisplayParameter
    {
        public int Value
        {
            get => Convert.ToInt32(_data.Value);
            set
            {
                _data.Value = value.ToString();
                SetStrategyIsModified();
            }
        }

        public IntParameter(ParameterData data)
            : base(data)
        {
        }
    }
}
