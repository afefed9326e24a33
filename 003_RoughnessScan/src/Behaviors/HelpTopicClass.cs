/*
 * Pairs a help topic number with a help manager; neither is checked.
 */
using CytaVik.Toolkit.Help;

namespace RoughnessScan.Behaviors
{
    public class HelpTopicClass
    {
        public uint Topic { get; set; }
        public IHelpManager HelpManager { get; set; }
    }
}
