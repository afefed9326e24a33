/*
 * Presents a parameter as a choice among text options. ValueIndex maps the stored text to a
 * position, and Selected maps between that position and the labels in ToggleOptions.
 */
using System.Collections.Generic;
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class ToggleParameter : DisplayParameter
    {
        List<string> _ToggleOptions;

        public virtual int ValueIndex
        {
            get
            {
                // Reading and writing both go through ToggleOptionsMap by the data's type rather
                // than through ToggleOptions, which subclasses may replace with their own labels.
                return ToggleOptionsMap.GetIndex(_data.Type, _data.Value);
            }
            set
            {
                List<string> options = ToggleOptionsMap.Get(_data.Type);
                _data.Value = options[value];
                SetStrategyIsModified();
            }
        }

        public string Selected
        {
            get
            {
                return ToggleOptions[ValueIndex];
            }
            set
            {
                // An unknown label makes IndexOf return -1, which the base setter passes to the
                // list indexer, raising ArgumentOutOfRangeException.
                ValueIndex = ToggleOptions.IndexOf(value);
            }
        }

        public List<string> ToggleOptions { get { return _ToggleOptions; } }

        protected ToggleParameter(ParameterData data, List<string> toggleOptions)
            : base(data)
        {
            _ToggleOptions = toggleOptions;
        }

        protected ToggleParameter(bool data, List<string> toggleOptions)
            : base(data)
        {
            _ToggleOptions = toggleOptions;
        }

        public ToggleParameter(ParameterData data)
            : this(data, ToggleOptionsMap.Get(data.Type))
        {
        }
    }
}
