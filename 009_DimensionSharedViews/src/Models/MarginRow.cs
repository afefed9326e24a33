using System.Windows;

namespace DimensionSharedViews.Models
{
    /// <summary>
    /// Change the margin of the control to make the control aligned with the Enable/Disable Button.
    /// </summary>
    public interface MarginRow
    {
        /// <summary>
        /// Implementers use these to shift a row so it lines up with the Enable/Disable button.
        /// </summary>
        Thickness Margin { get; set; }

        Thickness BorderThickness { get; set; }
    }
}
