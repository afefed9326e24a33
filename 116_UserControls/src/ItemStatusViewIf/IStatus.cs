/*
 * Status that holds a settable solid brush as its color.
 */
using System.Windows.Controls;
using System.Windows.Media;

namespace UserControls.ItemStatusViewIf
{
    internal interface IStatus
    {
        SolidColorBrush Color { get; set; }
    }
}
