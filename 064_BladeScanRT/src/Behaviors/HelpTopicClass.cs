/*
 * Holds a help topic number together with a help manager; both properties are freely settable.
 */
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Help;

namespace BladeScanRT.Behaviors
{
    public class HelpTopicClass
    {
        public uint Topic { get; set; }
        public IHelpManager HelpManager { get; set; }
    }
}
