/*
 * Shows a ParameterData value of "TRUE" or "FALSE" as a NO/YES toggle, mapping the text directly
 * to index 1 or 0.
 */
using System.Collections.Generic;
using Cannoli.v5_0.Base.ViewModels.Raw;
using ConfigServerInterface;
using EnumStrings;
using EnumTypes;

namespace RootWindow.Models
{
    public class BoolParameter : ToggleParameter
    {
        private enum BoolEnum
        {
            @false = 0,
            @true = 1
        }

        public BoolParameter(ParameterData data)
            : base(data, new List<string>() {"NO", "YES"})
        {
        }

        public override int ValueIndex
        {
            get
            {
                // Only an exact, case-sensitive "TRUE" reads as 1; any other text, null included,
                // reads as NO.
                return _data.Value == "TRUE" ? 1 : 0;
            }
            set
            {
                _data.Value = value == 1 ? "TRUE" : "FALSE";
                SetStrategyIsModified();
            }
        }
    }
}
