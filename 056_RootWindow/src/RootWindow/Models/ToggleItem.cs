/*
 * Base for labelled toggle entries whose Icon always names a .png file.
 */
using Cannoli.v5_0.Base.ViewModels.Raw;
using EnumTypes;
using System;

namespace RootWindow.Models
{
    public class ToggleItem : NotifyPropertyObject
    {
        public ToggleItem()
        {
            Icon = "";
            DisplayLabel = "Display Label";
        }

        public string DisplayLabel { get; set; }

        private string _Icon;

        /// <summary>
        /// With no icon set, the name is built from DisplayLabel with spaces and ampersands
        /// removed, so the default "Display Label" gives "DisplayLabel.png"; a null DisplayLabel
        /// then throws.
        /// </summary>
        public string Icon
        {
            get
            {
                // Handle default icon case where missing
                if (String.IsNullOrEmpty(_Icon))
                    return (DisplayLabel.Replace(" ", String.Empty).Replace("&", String.Empty) + ".png");

                return (_Icon + ".png");
            }
            set
            {
                _Icon = value;
            }
        }
    }
}
