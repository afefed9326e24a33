/*
 * Maps a BoundarySymbolType to the resource keyed "Boundary_" plus the enum name, with the RFS
 * template as the default.
 */
using System.Windows;
using System.Windows.Controls;

using DimensionSharedViews.Models;

namespace DimensionSharedViews.Converters
{
    internal class BoundarySymbolIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            if (currentFrameWorkElement != null && item != null && item is BoundarySymbolType)
            {
                var strItem = item.ToString();
                // For example, LMB gives "Boundary_LMB". FindResource throws if that key is
                // missing.
                return currentFrameWorkElement.FindResource("Boundary_" + strItem) as DataTemplate;
            }
            // Null items and other types get the Boundary_RFS template, and a null container
            // yields null.
            return currentFrameWorkElement?.FindResource("Boundary_RFS") as DataTemplate;
        }
    }
}
