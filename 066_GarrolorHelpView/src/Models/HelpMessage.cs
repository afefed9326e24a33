using System;
using System.Linq;
using System.Windows;

namespace Garrolor.Help.View.Models
{
    /// <summary>
    /// Message used to send messages to the HelpPopupManager
    /// </summary>
    public class HelpMessage
    {
        /// <summary>
        /// The Title of the target object help message
        /// </summary>
        public string Title { get; set; }

        /// <summary>
        /// The Body of the target object help message
        /// </summary>
        public string Body { get; set; }

        /// <summary>
        /// The Location of the HelpAssembly Path (Used to determin where to load from)
        /// </summary>
        public string HelpAssemblyLocation { get; set; }

        /// <summary>
        /// The Help Assembly Name
        /// </summary>
        public string HelpAssemblyName { get; set; }

        /// <summary>
        /// Public property that contains the keyword if the Help is to show content in a WebBrowser Control
        /// </summary>
        public string Keyword { get; set; }

        /// <summary>
        /// Public property that contains the topic if the Help is to show content in a WebBrowser Control
        /// </summary>
        public string Topic { get; set; }

        /// <summary>
        /// Item Index
        /// </summary>
        public int ItemIndex { get; set; }

        /// <summary>
        /// Gets or sets the target object.
        /// </summary>
        /// <value>The target object.</value>
        public FrameworkElement TargetObject { get; set; }
    }
}
