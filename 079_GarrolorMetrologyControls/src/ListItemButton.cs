using System.Windows.Controls;
using Garrolor.Metrology.Controls.Core;
using Garrolor.Metrology.Controls.Interfaces;

namespace Garrolor.Metrology.Controls
{
    /// <summary>
    /// A class used to contain information about buttons that are to be used within the List
    /// Item control
    /// </summary>
    public class ListItemButton : IListItemButton
    {

        /// <summary>
        /// The icon image that is to be displayed
        /// </summary>
        public FeatureControl.IconEnum Icon { get; set; }

        /// <summary>
        /// The command that is to be executed when the button is clicked
        /// </summary>
        public RelayCommand Command { get; set; }

        /// <summary>
        /// The tooltip to show when the mouse hovers over the displayed image
        /// </summary>
        public string ToolTip { get; set; }

    }
}
