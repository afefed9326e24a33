/*
 * Holds three string-to-string dictionaries; the parameterless constructor starts them empty.
 */
using System.Collections.Generic;

namespace Internal.Schema.V1009
{

    public class PropertiesMap
    {
        public Dictionary<string, string> ValueTypes { get; set; }

        public Dictionary<string, string> DefaultValues { get; set; }

        public Dictionary<string, string> Values { get; set; }

        public PropertiesMap()
        {
            ValueTypes = new();
            DefaultValues = new();
            Values = new();
        }

        /// <summary>
        /// The given dictionaries are stored, not copied, so later changes by the caller show
        /// through here, and null arguments stay null.
        /// </summary>
        public PropertiesMap(
            Dictionary<string, string> valueTypes,
            Dictionary<string, string> defaultValues,
            Dictionary<string, string> values)
        {
            ValueTypes = valueTypes;
            DefaultValues = defaultValues;
            Values = values;
        }
    }

}
