/*
 * A display parameter holding a string; setting Value writes it into the wrapped data and then
 * marks the strategy as modified.
 */
using ConfigServerInterface;

namespace RootWindow.Models
{
    public class StringParameter : DisplayParameter
    {
        public string Value
        {
            get => _data.Value;
            set
            {
                _data.Value = value;
                SetStrategyIsModified();
            }
        }

        public StringParameter(ParameterData data)
            : base(data)
        {
        }
    }
}
