/*
 * Non-generic string-to-string dictionary, assignable to SetStateBehavior.StateDictionary.
 */
using System.Collections.Generic;

namespace Garrolor.Metrology.Controls.Behaviors
{
    public class StateDictionary : Dictionary<string, string>
    {
    }
}
