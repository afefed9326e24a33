/*
 * Non-generic string-to-string dictionary type for declaring state mappings in XAML.
 */
using System.Collections.Generic;

namespace Honeycomb.Shared.Behaviors
{
    public class StateDictionary : Dictionary<string, string>
    {
    }
}
