/*
 * Internal data holder naming the help file and topic of a topic error.
 */
using Garrolor.Help.View.Errors;

namespace Garrolor.Help.View.Models
{
    internal class HelpTopicError : IHelpTopicError
    {
        public string HelpFileName { get; set; }
        public string Topic { get; set; }
    }
}
