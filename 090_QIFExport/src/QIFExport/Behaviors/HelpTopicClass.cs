/*
 * Holds a help topic number together with a help manager, both settable.
 */
using CytaVik.Toolkit.Help;

namespace QIFExport.Behaviors
{
    public class HelpTopicClass
    {
        public uint Topic { get; set; }
        public IHelpManager HelpManager { get; set; }
    }
}
