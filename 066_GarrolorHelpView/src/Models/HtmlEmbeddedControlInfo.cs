/*
 * Carries the title and URI that the embedded help web control displays.
 */
using System;

namespace Garrolor.Help.View.Models
{
    public class HtmlEmbeddedControlInfo
    {
        public string Title { get; set; }
        public string Uri { get; set; }
    }
}
